' Handles the form's entry display: picking a music category, selecting an entry in TreeView2, and
' the context-menu commands that copy, pop up or open extra material for that entry. Most of the
' work happens in TreeView2_AfterSelect. It reads the selected row from the shared WordInfor
' table, writes the result into the Word fields, sets the APlayer URL and starts background
' threads for rendering, images or music. The ForeLockYN, BackLockYN, PartLockYN and TextLockYN
' flags are raised while shared images and text are swapped and lowered afterwards. The dmtRun and
' SeekImgRun flags are checked before their threads are started. Several handlers write local
' files under DirPath and pass them to the player, the shell or WebBrowser1.
Imports System.Windows.Forms
Imports System.Threading
Imports System.Net
Imports System.Xml

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the category combo index to the list-page name cx. Index 8 opens a local audio file
    ''' instead of fetching a page, and index 0 only clears the player.
    ''' </summary>
    Private Sub CoBoxYp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxYp.SelectedIndexChanged
        ' cx stays Nothing for index 0 and for any index above 8, and the cx check further down
        ' then leaves SzcySz untouched.
        Dim cx As String = Nothing

        Select Case CoBoxYp.SelectedIndex
            Case 0
                APlayer.URL = Nothing
            Case 1
                cx = "器乐"
            Case 2
                cx = "声效"
            Case 3
                cx = "儿歌"
            Case 4
                cx = "励志"
            Case 5
                cx = "中文金曲"
            Case 6
                cx = "外文金曲"
            Case 7
                cx = "Midi"
            Case 8
                cx = "本地音频"

        End Select
        ' The local-file branch skips the server fetch entirely, so the list and WebBrowser1 keep
        ' whatever they showed before.
        If cx = "本地音频" Then
            ModSub.DrawInfor("本地音频将不能保存！", False, "嘎")
            Dim ofdYpWj As New OpenFileDialog
            ofdYpWj.FileName = ""
            ofdYpWj.Title = "选择音频文件"
            ofdYpWj.Filter = "(*.mp3)|*.mp3|(*.wma)|*.wma|(*.wav)|*.wav|(*.midi)|*.mid"
            ofdYpWj.InitialDirectory = "c:\"
            ofdYpWj.Multiselect = False '不允许选择多个文件
            ofdYpWj.ShowDialog()
            Dim FILE_NAME As String '保存要打开的文件名
            FILE_NAME = ofdYpWj.FileName
            ' A cancelled dialog leaves FileName as "", and VB compares "" equal to Nothing, so
            ' nothing is loaded or played.
            If FILE_NAME <> Nothing Then
                APlayer.URL = FILE_NAME
                APlayer.Ctlcontrols.play()
            End If
        Else
            ' The custom DhGb cursor is shown while the page is fetched synchronously, and it is
            ' reset to the arrow at the end of this branch.
            Cursor = New Cursor(DhGb)
            Dim wzZf, Sx() As String
            ' The category name is the file name of the list page on the server; ReadWebCode reads
            ' every page as GB2312.
            wzZf = ModFunction.ReadWebCode("http://www.musicsite.example/telvivik/musicdata/" & cx & ".htm", "utf")
            If wzZf <> Nothing Then
                If cx <> Nothing Then
                    ' With a String argument, VB converts vbCrLf to its first Char, so the split
                    ' happens on carriage returns only. Every piece after the first therefore
                    ' starts with a line feed, which the loop strips.
                    Sx = wzZf.Split(vbCrLf)
                    ' SzcySz is resized to exactly one slot per line, so its previous contents are
                    ' discarded before GetImgWebPage is called.
                    ReDim SzcySz(Sx.Length - 1)
                    For i As Integer = 0 To UBound(Sx)
                        '先删除空行
                        Sx(i) = Sx(i).Replace(vbLf, "")

                        SzcySz(i) = Sx(i)
                    Next
                    Sx = Nothing
                    GetImgWebPage()
                    ' WebBrowser1 is laid over TreeView2 with the same position and size, covering
                    ' the entry list.
                    WebBrowser1.Location = TreeView2.Location
                    WebBrowser1.Size = TreeView2.Size

                End If
            End If
            Cursor = Cursors.Arrow

        End If

    End Sub
    ''' <summary>
    ''' Saves the current entry name together with the player's URL. When nothing is loaded,
    ''' saveDmtInfor receives Nothing for the URL.
    ''' </summary>
    Private Sub 保存配置_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 保存配置.Click
        Cursor = New Cursor(DhGb)
        mnuTxtBox.Text = "正在保存..."
        Dim strYpwz As String = Nothing
        If APlayer.URL <> Nothing Then
            strYpwz = APlayer.URL
        End If
        saveDmtInfor(Sub_Main.Word.cm, strYpwz)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub mnuTxtBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTxtBox.Click
        mnuTxtBox.SelectAll()
    End Sub
    ''' <summary>
    ''' A right click with no selected node does nothing. Otherwise the context menu is enabled for
    ''' showing, not copying, and placed on the selected row.
    ''' </summary>
    Private Sub TreeView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView2.MouseDown
        If e.Button = MouseButtons.Right Then
            If TreeView2.SelectedNode Is Nothing Then
                Return
            Else
                复制解释.Enabled = False
                显示解释.Enabled = True
                右健菜单.Left = TreeView2.Left
                ' The menu's Top is one row below the node's Index: index 2 with ItemHeight 16
                ' gives (1 + 2) * 16 = 48. Index is the position among siblings and does not
                ' account for scrolling.
                Dim I As Integer = TreeView2.SelectedNode.Index
                右健菜单.Top = (1 + I) * TreeView2.ItemHeight
            End If
        End If
    End Sub
    Private Sub TreeView2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        Dim I As Integer = TreeView2.SelectedNode.Index
        Dim strYy As String = Nothing, strMm As String = Nothing
        Dim strContent As String = TreeView2.SelectedNode.Text
        ' The placeholder text shown when the list is empty is skipped, so arrow-key moves onto it
        ' change nothing.
        If strContent <> "先在左边列表中选择项目！" Then  '确保方向键移动时能执行本事件
            If WebBrowser1.Visible = True Then
                WebBrowser1.Visible = False
            End If
            mnuTgc.Enabled = False
            mnuXsc.Enabled = False
            ' The single-line If covers every statement after Then, so all five menu items are
            ' enabled together, and only when treePath(0) is not "娱乐".
            If treePath(0) <> "娱乐" Then mnuJyc.Enabled = True : mnuFyc.Enabled = True : mnuPj.Enabled = True : mnuHyyy.Enabled = True : mnuWljs.Enabled = True '选中词条后才可查反义词、近义词，编辑、英译、网络解释
            Label2.Visible = False
            Word.cm = strContent '附加菜单与词条编辑都作用于当前词条
            ' "多媒体" rebuilds the rendered view with images, particles and audio, while "纯文本" and
            ' "最简式" only compose text into Label1.
            Select Case ShowMode
                Case "多媒体"
                    '目地清空image文件下没用的xml文件
                    Dim Dirs() As String
                    ' Subfolders of image\ whose names end in ".xml" are deleted with their
                    ' contents. Any IO error is swallowed so that selecting an entry never fails
                    ' here.
                    Try
                        Dirs = IO.Directory.GetDirectories(DirPath & "image\")
                        For Each strDir In Dirs
                            If LCase(Microsoft.VisualBasic.Strings.Right(strDir, 4)) = ".xml" Then
                                My.Computer.FileSystem.DeleteDirectory(strDir, FileIO.DeleteDirectoryOption.DeleteAllContents) '删除无用的文件夹，这个才是安全的
                            End If
                        Next
                    Catch ex As System.Exception

                    End Try
                    ' Before the new entry is loaded, the player is cleared, the foreground image
                    ' is disposed and the back, part and fore locks are raised.
                    APlayer.URL = Nothing
                    ForeLockYN = True
                    If ForeImg IsNot Nothing Then
                        ForeImg.Dispose()
                        ForeImg = Nothing
                    End If
                    PartLockYN = True
                    If WebBrowser1.Visible Then
                        WebBrowser1.Visible = False
                    End If
                    BackLockYN = True
                    Label1.Visible = False
                    '处理字意
                    Word.cm = strContent
                    ' The ShowDmt thread is started only once. dmtRun stays True afterwards, so
                    ' later selections reuse the running thread and only release BackLockYN
                    ' elsewhere.
                    If dmtRun = False Then '多媒体线程
                        dmtRun = True
                        BackLockYN = False
                        Dim dmThread As New Thread(AddressOf ShowDmt)
                        dmThread.IsBackground = True
                        dmThread.Start()
                    End If

                    If CxFs = "英语" Then
                        媒体配置.Enabled = True
                        mnuTgc.Enabled = True
                        Word.zj = Nothing
                        Word.py = Nothing
                        APlayer.URL = Nothing
                        ' For English, treePath(1) selects between affix rows (two text columns)
                        ' and vocabulary rows (phonetic text plus an encrypted definition in
                        ' column 2).
                        Select Case treePath(1)
                            Case "词缀"
                                BackLockYN = True
                                BackImg = My.Resources.wtbj
                                BackLockYN = False

                                TextLockYN = True
                                ' TextLockYN is held True only while Word.cy is replaced, so the
                                ' text is swapped as one step.
                                Word.cy = WordInfor(I, 1)
                                TextLockYN = False


                                mnuJyc.Enabled = False '英文首写时，具体单词就不能检查拼写了

                                mnuFyc.Enabled = False
                                mnuXsc.Enabled = False
                            Case "词汇"
                                Cursor = New Cursor(DhGb)
                                xMove = 10
                                yMove = -10
                                ' xMove and yMove are set before Draw3DCm, which builds the title
                                ' image for strContent.
                                cmwzImg = Draw3DCm(strContent)
                                mnuXsc.Enabled = True
                                Dim strTifName As String = DirPath & "\image\" & strContent & ".tif"
                                ' A cached .tif under image\ is used directly. Otherwise
                                ' SeekSltImg runs on a new thread, unless SeekImgRun says one is
                                ' already running.
                                If IO.File.Exists(strTifName) Then
                                    GetTpForXml(strTifName)
                                ElseIf SeekImgRun = False Then '查找csdn网站图象的线程    防止面窗时重复启动
                                    Dim seekImgThread As New Thread(AddressOf SeekSltImg)
                                    seekImgThread.Start()
                                End If

                                TextLockYN = True
                                Word.py = WordInfor(I, 1)
                                ' Column 2 of WordInfor is stored encrypted and decrypted with
                                ' DcJmJmZf using the YSMM key.
                                Word.cy = DcJmJmZf(WordInfor(I, 2), DcDm.解密, YSMM)

                                Word.cyheight = 20
                                ' InStr returns 0 when a mark is absent, so the sum is 0 only if
                                ' strContent has no space, "…" or "(". "happy" passes (length 5),
                                ' "a bit" does not and gets audio only.
                                If InStr(strContent, " ") + InStr(strContent, "…") + InStr(strContent, "(") = 0 AndAlso strContent.Length > 4 Then '英语音序一般不超过4个字母
                                    ' A hyphenated word is rejoined with "+": "well-known" becomes
                                    ' "well+known+", and Mid then drops the trailing "+" to give
                                    ' "well+known".
                                    If InStr(Word.cm, "-") > 0 Then '处理复合词
                                        Dim szFhc() As String = Word.cm.Split("-")
                                        Word.cm = Nothing
                                        For I2 As Integer = 0 To UBound(szFhc)
                                            Word.cm += szFhc(I2) & "+"
                                        Next
                                        Word.cm = Microsoft.VisualBasic.Strings.Mid(Word.cm, 1, Word.cm.Length - 1)
                                        GetCmfjZfYy(I)
                                    ElseIf InStr(Word.cm, "/") = 0 AndAlso Word.cm.Length >= 5 Then '处理派生词
                                        dcfj2(Word.cm)
                                    End If

                                    ' Each "+" adds one more 20-pixel line to the text height.
                                    ' After the breakdown, "well+known" has one "+", so cyheight
                                    ' becomes 20 + (1 + 1) * 20 = 60.
                                    Dim lineCount As Integer = CountSonString(Word.cm, "+")
                                    Word.cyheight += (1 + lineCount) * 20
                                    Dim strYwUrl As String = "http://www.musicsite.example/telvivik/wordmp3/" & strContent & ".mp3"
                                    If GetFileExists(strYwUrl) = True Then
                                        ' autoStart is switched off before the URL is assigned, so
                                        ' the pronunciation loads but waits for the user.
                                        ' GetFileExists is checked first, so a missing mp3 leaves
                                        ' the player empty.
                                        APlayer.settings.autoStart = False '不自动播放
                                        APlayer.URL = strYwUrl
                                    End If

                                Else
                                    Dim strYwUrl As String = "http://www.musicsite.example/telvivik/wordmp3/" & strContent & ".mp3"
                                    If GetFileExists(strYwUrl) = True Then
                                        APlayer.settings.autoStart = False '不自动播放
                                        APlayer.URL = strYwUrl
                                    End If

                                End If
                                Label2.Visible = True

                                APlayer.Visible = False

                                ' When an example sentence is found, 40 more pixels are reserved
                                ' for it below the definition.
                                Word.zj = ModSub.GetYyLj(strContent)
                                If Word.zj <> Nothing Then
                                    Word.cyheight += 40
                                End If

                                TextLockYN = False

                        End Select

                    ElseIf CxFs = "娱乐" Then
                    ElseIf CxFs = "音乐词展" Then
                        Cursor = New Cursor(DhGb)
                        Label2.Visible = False
                        TextLockYN = True

                        ' Resets the lyric and playback state of the previous song before a new
                        ' one starts. Column 0 holds the audio URL and column 1 the title.
                        MjpdNo = 0
                        LrcHx = Nothing
                        LrcGch = Nothing
                        czYN = False
                        sdTime = 0
                        ylYN = False
                        ClearTempImg()

                        yxjf = 1
                        CyjlStr = "downok"
                        qqjbl = 1

                        strMm = WordInfor(I, 1)
                        APlayer.URL = WordInfor(I, 0)
                        APlayer.Ctlcontrols.play()
                        Word.cm = strMm
                        Word.cyheight = 50
                        If SeekImgRun = False Then
                            Dim seekImgThread As New Thread(AddressOf SeekSltImg)
                            seekImgThread.Start()
                        End If
                        PartLockYN = True
                        PartName = PartWay.fire
                        ReDim PartImgSz(0)
                        ' The part effect is built by GetYwPart or GetZwPart, depending on whether
                        ' the left tree's selected node is "外文音序" or "外文金曲".
                        If TreeView1.SelectedNode.Text = "外文音序" OrElse TreeView1.SelectedNode.Text = "外文金曲" Then
                            GetYwPart(strMm)
                        Else
                            GetZwPart(strMm)
                        End If
                        ' Lyrics are loaded for every category except "乐曲".
                        If TreeView1.SelectedNode.Text <> "乐曲" Then
                            LrcGch = Nothing
                            ReaderGc(strMm)
                        End If

                        Cursor = Cursors.Arrow
                    ElseIf CxFs = "清词丽句" Then
                        Cursor = New Cursor(DhGb)    '不是有托盘显示进度的操作都应加个view或鼠标沙漏
                        ClearTempImg()
                        BackLockYN = True
                        TextLockYN = True
                        Word.zj = "1"
                        strYy = DcJmJmZf(WordInfor(I, 2), DcDm.解密, YSMM)
                        Word.cy = CjyyFh(strYy)
                        yMove = 200
                        qqjbl = 0

                        strYy = WordInfor(I, 1)
                        ' Column 1 is expected in the form "(name-effect-file-albums)". Mid(strYy,
                        ' 2, length - 2) drops the first and last characters. For
                        ' "(Spring-下雪-a.mid-x/y)", Word.cm becomes "Spring".
                        I = InStr(strYy, ")") '去掉序号
                        If I > 0 Then
                            strYy = Microsoft.VisualBasic.Strings.Mid(strYy, 2, strYy.Length - 2) '去掉序号
                            I = InStr(strYy, "-") '去尾标
                            If I > 0 Then
                                Word.cm = Microsoft.VisualBasic.Strings.Mid(strYy, 1, I - 1)  '截取主题名
                            Else
                                Word.cm = strYy
                            End If
                            '下载背景图(20603个)(速度一般，但在文字云随意词展时感觉速度很慢，那就把它放到一个新线程中运行吧) 
                            Dim backImgThread As New Thread(AddressOf DownTelvivikBackimg)
                            ' The background download runs on its own thread so that the selection
                            ' handler returns without waiting for it.
                            backImgThread.Start()

                            ' From here the split needs at least three parts, because strFh(1) and
                            ' strFh(2) are both read.
                            If I > 0 Then
                                '分离出：粒子名、音序、所属专辑
                                Dim strFh = strYy.Split("-")
                                '取粒子参数
                                Dim strLzcs As String = strFh(1)
                                If strLzcs <> Nothing Then
                                    PartLockYN = True
                                    ' Each known effect name sets PartName and builds its particle
                                    ' array for the xcW by xcH area. Case Else marks the name as
                                    ' unknown.
                                    Select Case strLzcs
                                        Case Nothing
                                            PartName = PartWay.粒子
                                        Case "下雪"
                                            PartName = PartWay.snow
                                            GetSnowArr(xcW, xcH)
                                        Case "下雨"
                                            PartName = PartWay.rain
                                            GetRainArr(xcW, xcH)
                                        Case "落花"
                                            PartName = PartWay.flower
                                            Call (New DownPartImg With {.w0 = xcW, .h0 = xcH, .flowerWay = 0}).GetFlowerArr() : PartLockYN = True

                                        Case "落叶"
                                            PartName = PartWay.leaf
                                            PartName = PartWay.flower
                                            Call (New DownPartImg With {.w0 = xcW, .h0 = xcH, .flowerWay = 0}).GetLeafArr() : PartLockYN = True
                                        Case "飞心"
                                            PartName = PartWay.lover
                                            GetHeartArr(xcW, xcH)
                                        Case "气泡"
                                            PartName = PartWay.ball
                                            GetBallArr(xcW, xcH)
                                        Case "焰花"
                                            PartName = PartWay.fire
                                            GetFireArr(xcW, xcH)
                                        Case "飞球"
                                            PartName = PartWay.hxball
                                            GetHxBallArr(xcW, xcH)

                                        Case Else
                                            PartLockYN = False
                                    End Select
                                    ' After the toggle, a recognized effect leaves PartLockYN
                                    ' False, so the particles are released, while Case Else leaves
                                    ' it True.
                                    PartLockYN = Not PartLockYN

                                End If

                                '分离出：音序
                                Dim strFhBty As String = Nothing
                                ' A file ending in "mid" is fetched from the midi folder. In the
                                ' example, "a.mid" gives ".../allmusic/midi/a.mid".
                                If Microsoft.VisualBasic.Strings.Right(strFh(2), 3).ToLower = "mid" Then
                                    strFhBty = "http://www.musicsite.example/allmusic/midi/" & strFh(2)
                                Else
                                    strFhBty = "http://www.musicsite.example/allmusic/" & strFh(2)
                                End If

                                APlayer.URL = strFhBty
                                APlayer.Ctlcontrols.play()
                                ' The piece repeats in loop mode until another entry replaces the
                                ' URL.
                                APlayer.settings.setMode("loop", True)
                                '分离出：所属专辑
                                If strFh.Length = 4 Then
                                    ' The album part is used only when the split gives exactly
                                    ' four parts. For "x/y", Word.py is "x/y" and GetTelvivikQj
                                    ' receives "x".
                                    Word.py = strFh(3)
                                    ' ID counts the album entries, e.g. "a/b/c" has two slashes
                                    ' and gives 3; only the first entry is passed to GetTelvivikQj.
                                    Word.ID = CountSonString(Word.py, "/") + 1
                                    GetTelvivikQj(Word.py.Split("/")(0))
                                End If
                            Else

                                ' Without a "-" there is no music file in the text, so a random
                                ' piece is played instead.
                                Dim sjpyThread As New Thread(AddressOf PlaySjMusic)   '播放随机音序
                                sjpyThread.Start()
                            End If
                        Else

                            ' Without a ")", the row has neither background nor music data, so
                            ' both are chosen at random on separate threads.
                            Dim backImgThread As New Thread(AddressOf GetSjBackImg)   '随机背景图
                            backImgThread.Start()
                            Dim sjpyThread As New Thread(AddressOf PlaySjMusic)   '播放随机音序
                            sjpyThread.Start()

                        End If
                        BackLockYN = False
                        TextLockYN = False
                        Cursor = Cursors.Arrow
                    Else
                        ' In the remaining modes, the title image and the image lookup follow the
                        ' same steps as for English vocabulary, and the text comes from GetCmjs.
                        xMove = 10
                        yMove = -10
                        cmwzImg = Draw3DCm(strContent)
                        Dim strTifName As String = DirPath & "\image\" & strContent & ".tif"
                        If IO.File.Exists(strTifName) Then
                            GetTpForXml(strTifName)
                        ElseIf SeekImgRun = False Then '查找csdn网站图象的线程    防止面窗时重复启动
                            Dim seekImgThread As New Thread(AddressOf SeekSltImg)
                            seekImgThread.Start()
                        End If
                        TextLockYN = True
                        ' Word.cyheight is passed in, and the returned text replaces Word.cy while
                        ' TextLockYN is raised.
                        Word.cy = GetCmjs(Word.cyheight)
                        TextLockYN = False
                        媒体配置.Enabled = True  '菜单上的工具要享有其管的控件可见后才可用。
                        Label2.Visible = True
                        APlayer.Visible = False
                    End If
                Case "纯文本", "最简式"
                    If CxFs = "英语" Then
                        mnuTgc.Enabled = True : mnuXsc.Enabled = True
                        ' Affix categories are recognized by the parent of the left tree's
                        ' selected node. Their rows have only the affix and its meaning in columns
                        ' 0 and 1.
                        Select Case TreeView1.SelectedNode.Parent.Text
                            Case "前缀", "后缀", "词根", "词缀" '词缀的各级下搜到的都是词缀及其意义两列
                                Dim strYyzWz As String = WordInfor(I, 0)
                                Dim strMmWz As String = WordInfor(I, 1)
                                ' strMm starts as Nothing, and VB's &= treats it as "", so the
                                ' text begins with the line breaks.
                                strMm &= vbCrLf & Vbcrlf & Space(4) & strYyzWz
                                strMm &= vbCrLf & Vbcrlf & Space(4) & strMmWz
                            Case Else
                                '将音序转成中文
                                Dim str = WordInfor(I, 1)
                                Dim strJs = DcJmJmZf(WordInfor(I, 2), DcDm.解密, YSMM)
                                strYy = vbCrLf & Space(4) & strContent

                                ' The phonetic line is added only when column 1 is non-empty. The
                                ' decrypted definition is always added.
                                If str <> Nothing Then
                                    strYy &= vbCrLf & Vbcrlf & Space(4) & str
                                End If
                                strYy &= vbCrLf & Vbcrlf & Space(4) & strJs
                                '从WEB上下载音序的句子
                                Dim strYwjz = ModSub.GetYyLj(strContent)
                                If strYwjz <> Nothing Then
                                    ' The sentence text is split on carriage returns as above, and
                                    ' Sx(1) has its leading line feed removed. Reading Sx(1)
                                    ' requires at least one carriage return in the text.
                                    Dim Sx() As String = strYwjz.Split(vbCrLf)
                                    Sx(0) = Space(4) & Sx(0)
                                    Sx(1) = Sx(1).Replace(vbLf, "")
                                    Sx(1) = Space(4) & Sx(1)
                                    strYwjz = "例句：" & vbCrLf & Sx(0) & vbCrLf & Sx(1)
                                    strYy &= vbCrLf & Vbcrlf & Space(4) & strYwjz
                                End If
                                strMm &= strYy
                        End Select
                    Else
                        '将音序转成中文
                        Dim strPy2 As String = Nothing
                        ' GetCyPy returns the entry text, and the second argument is read
                        ' afterwards as the line shown first. Word.ID is set from the same column
                        ' 0 value.
                        Dim strCy = GetCyPy(WordInfor(I, 0), strPy2)
                        Word.ID = WordInfor(I, 0) : Word.py = strPy2
                        strMm = vbCrLf & Space(4) & strPy2
                        strMm &= vbCrLf & Vbcrlf & Space(4) & strContent
                        strMm &= vbCrLf & Vbcrlf & Space(4) & strCy
                        ' Extra material from ModXzch.GetHyzj is appended only when it returns
                        ' something.
                        Dim hyzj As String = ModXzch.GetHyzj(strContent)
                        If hyzj <> Nothing Then
                            strMm &= vbCrLf & Vbcrlf & hyzj
                        End If
                    End If
                    Word.cy = strMm
                    Label1.Text = strMm
            End Select

            Cursor = Cursors.Arrow
        End If

    End Sub
    ''' <summary>
    ''' Speaks Word.cm into DirPath\temp.wav and loads that file into the player without starting
    ''' it. The str argument is not read.
    ''' </summary>
    Friend Sub StrToWav(ByVal str As String)
        Dim SpFileStream As SpeechLib.SpFileStream = New SpeechLib.SpFileStream
        Try
            Dim Outfile As String = DirPath & "temp.wav"
            ' The previous temp.wav is deleted before SSFMCreateForWrite creates the new one.
            If IO.File.Exists(Outfile) Then
                IO.File.Delete(Outfile)
            End If
            SpFileStream.Open(Outfile, SpeechLib.SpeechStreamFileMode.SSFMCreateForWrite)
            MyVoice.AudioOutputStream = SpFileStream
            ' The voice speaks asynchronously, but WaitUntilDone with an infinite timeout blocks
            ' until the whole file is written, so the stream is closed before the player opens the
            ' file.
            MyVoice.Speak(Word.cm, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync)
            MyVoice.WaitUntilDone(Threading.Timeout.Infinite)
            SpFileStream.Close()
            MeNet.APlayer.URL = Outfile
            MeNet.APlayer.settings.autoStart = False '不自动播放
        Catch ex As Exception
            ' On any speech or file error the stream is closed and the player is cleared, so the
            ' previous temp.wav is never replayed.
            SpFileStream.Close()
            MeNet.APlayer.URL = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' In "多媒体" mode the text exists only in Word.cm and Word.cy. Other modes copy the composed
    ''' Label1 text.
    ''' </summary>
    Private Sub 复制解释_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制解释.Click
        If ShowMode = "多媒体" Then
            My.Computer.Clipboard.SetText(Word.cm & vbCrLf & Word.cy)
        Else
            My.Computer.Clipboard.SetText(Label1.Text)
        End If
        mnuTxtBox.Text = "【解释】内容已复制到剪贴板！"
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub CoBoxBjt_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxBjt.Click

    End Sub

    ''' <summary>
    ''' Works only in "最简式" mode. A two-column WordInfor is shown as its two columns, and wider
    ''' tables are composed per CxFs. The popup appears at the form's top-left corner.
    ''' </summary>
    Private Sub 显示解释ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示解释.Click   '弹出解释
        If ShowMode = "最简式" Then
            Dim str As String = Nothing, strMm As String
            Dim I As Integer = TreeView2.SelectedNode.Index
            Dim pnt = New Point(Me.Left, Me.Top)
            ' GetLength(1) is the column count of WordInfor's second dimension.
            If WordInfor.GetLength(1) = 2 Then
                str = WordInfor(I, 0) & vbCrLf & WordInfor(I, 1)
                Help.ShowPopup(Me, str, pnt)
            Else
                strMm = Nothing
                Dim strYb As String = Nothing
                If CxFs = "英语" Then
                    Dim strYy As String = WordInfor(I, 0)
                    Dim strMmcm As String = WordInfor(I, 1)
                    ' For English, the popup shows column 0 and the decrypted column 2. Both
                    ' branches of the check below build the same text.
                    strMm = DcJmJmZf(WordInfor(I, 2), DcDm.解密, YSMM)
                    If strMmcm = Nothing Then
                        strYb = strYy & vbCrLf & strMm
                    Else
                        strYb = strYy & vbCrLf & strMm
                    End If
                Else
                    ' For other CxFs, strMm is the text read back from GetCyPy's second argument
                    ' and goes first, followed by the node text and the returned text.
                    Dim strPyf = GetCyPy(WordInfor(I, 0), strMm)
                    Dim strCy As String = TreeView2.SelectedNode.Text
                    strYb = strMm & vbCrLf & strCy & vbCrLf & strPyf
                End If
                Help.ShowPopup(Me, strYb, pnt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks that the score image exists with a request, then writes a local HTML page that shows
    ''' it and opens that page with the shell's default handler.
    ''' </summary>
    Private Sub 显示乐谱_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示乐谱.Click
        Dim strCiming As String = TreeView2.SelectedNode.Text
        strCiming = strCiming.Replace(vbLf, "")
        Dim httpUrl As String = "http://www.musicsite.example/telvivik/yp/" & strCiming & ".gif"
        ' A response means the image exists and plays the "通" sound. Any exception, such as a 404,
        ' plays "失败" and leaves before the HTML is written.
        Dim oReq As HttpWebRequest = WebRequest.Create(httpUrl)
        oReq.Accept = "*/*"
        Dim oResp As HttpWebResponse
        Try
            oResp = oReq.GetResponse()
            PlaySx("通")
            oReq.Abort()
            oReq = Nothing
            oResp.Close()

        Catch ex As Exception

            PlaySx("失败")
            Exit Sub
        End Try

        Dim str As New System.Text.StringBuilder
        str.Append("<html>" & vbCrLf)
        str.Append("<head>" & vbCrLf)
        str.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">" & vbCrLf)
        str.Append("<title>乐谱图片</title>" & vbCrLf)
        str.Append("<body bgcolor=""#A5DDE7"" >")
        ' The image links to yphtm.htm, the page itself, so clicking the image reloads the same
        ' page.
        str.Append("<a href=""yphtm.htm""><img border=""0"" src=""" & httpUrl & """></a>")

        str.Append("</body>" & vbCrLf)
        str.Append("</html>" & vbCrLf)

        Dim html As String = DirPath & "data\yphtm.htm"
        If IO.File.Exists(html) Then
            IO.File.Delete(html)
        End If
        ' The page is written as UTF-8 to match its charset meta tag, and the old file is deleted
        ' first.
        Dim fs As New IO.FileStream(html, IO.FileMode.Create)
        Dim sw As New System.IO.StreamWriter(fs, System.Text.Encoding.UTF8)
        sw.Write(str.ToString)
        sw.Flush()
        sw.Close()
        fs.Close()
        '输出
        Process.Start(html)


    End Sub

    Private Sub 设置显示模式_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置显示模式.Click

    End Sub
    ''' <summary>
    ''' Cancelling NewWindow keeps links that would open a new window from leaving the embedded
    ''' browser.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Goes back one page, then refreshes so the earlier page is reloaded rather than shown from
    ''' the browser's current state.
    ''' </summary>
    Private Sub wyht()
        WebBrowser1.GoBack()
        WebBrowser1.Refresh()
    End Sub
    ''' <summary>
    ''' Finds related words for Word.cm and shows them as a generated page in WebBrowser1, laid over
    ''' PanelUp.
    ''' </summary>
    Private Sub mnuXsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXsc.Click

        Cursor = New Cursor(DhGb)    '不是有托盘显示进度的操作都应加个view或鼠标沙漏

        Dim szWywz() As String = Nothing
        SeekXsdc(Word.cm, szWywz)

        Dim htmfile As String = DirPath & "data\temp.htm"
        MakeWeb(szWywz, htmfile)
        If htmfile <> Nothing Then
            '读web时也不冻结窗体，采用异步方式
            With WebBrowser1
                ' Navigate returns at once and the page loads asynchronously, so the success
                ' message appears before loading finishes.
                .Navigate(htmfile)
                .Visible = True
                .Size = PanelUp.Size
                .Location = PanelUp.Location
                DrawInfor("查找成功！", False, "通")

            End With
        Else
            DrawInfor("查找失败！", False, "失败")
        End If
        Cursor = Cursors.Arrow


    End Sub
End Class
