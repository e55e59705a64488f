' Handles the main form's startup, shutdown, menu commands and search, and draws idiom-chain
' results. Load reads the character table and places the player skin and browser; Shown reads
' config.xml to set the registration state and the display mode, then builds the root tree. Search
' either finds a node in TreeView2 or hands a processed key to SearchChAn. DrawCyjl turns CyjlStr
' into a bitmap in ForeImg, which it writes under ForeLockYN. The other form-level fields (MjpdNo,
' ShowMode, RegYN and the rest) link these handlers to the rest of the class.
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports System.ComponentModel

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    '程序退出并设程序退出蒙板屏
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Close raises the Closing handler, which ends the process by itself; End here stops the
        ' program whatever that handler does.
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' Maps Windows Media Player states to MjpdNo so other code can read them: 3 playing, 2 paused,
    ''' 1 stopped, 6 buffering, 8 media ended, 10 ready. Other states leave MjpdNo as it was.
    ''' </summary>
    Private Sub APlayer_PlayStateChange(ByVal sender As System.Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles APlayer.PlayStateChange
        If e.newState = 3 Then '放音开始(3与11比较准确)
            MjpdNo = 3
            ' Stores the current media's duration in seconds.
            yysc = APlayer.currentMedia.duration
            mnuTxtBox.Text = ""
            Me.Cursor = Cursors.Arrow
            If CxFs = "音乐词展" Then
                ' In this mode, the start of playback releases BackLockYN.
                If BackLockYN Then
                    BackLockYN = False
                End If
            End If
        ElseIf e.newState = 2 Then '暂停
            MjpdNo = 2
        ElseIf e.newState = 1 Then '停止
            MjpdNo = 1
        ElseIf e.newState = 6 Then '缓冲
            MjpdNo = 6
            mnuTxtBox.Text = "正在缓冲..."
        ElseIf e.newState = 8 Then '放音完毕
            MjpdNo = 8
            czYN = False
        ElseIf e.newState = 10 Then '就绪
            MjpdNo = 10
        End If
    End Sub
    '确定托盘窗体
    Private Sub FormWzb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DrawCyjl later uses xcH for the vertical centre of its drawing.
        xcH = PanelUp.Height
        mfR = 35
        ' With this check off, code on other threads can change controls without raising
        ' InvalidOperationException.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        zfValue = 70
        jsdValue = 2.5
        sdTime = 0
        TreeView1.HideSelection = False
        TreeView1.SelectedNode = Nothing
        TreeView2.HideSelection = False
        TreeView2.SelectedNode = Nothing

        ' The first two characters of the player version choose the skin image. For example, a
        ' version starting "12" gives apl12. Any other version leaves PictureBox1's image
        ' unchanged. The picture then covers the player exactly.
        Dim strVer As String = Mid(APlayer.versionInfo, 1, 2)
        Select Case strVer
            Case "10"
                PictureBox1.Image = My.Resources.apl10
            Case "11"
                PictureBox1.Image = My.Resources.apl11
            Case "12"
                PictureBox1.Image = My.Resources.apl12
        End Select
        PictureBox1.Location = APlayer.Location
        PictureBox1.Size = APlayer.Size

        ' With PictureBox1 as its parent, Label2's position of 4,14 is measured from the picture's
        ' corner.
        Label2.Parent = PictureBox1
        Label2.Left = 4
        Label2.Top = 14
        Label2.Visible = False

        Label1.BackgroundImage = My.Resources.wbbj
        Label1.BackgroundImageLayout = ImageLayout.Stretch '调整图片的大小适应

        Dim tempFile As String
        ' Reads the whole file as GB2312 and stores each character in its own element of Dzlb, so
        ' a 3-character file gives Dzlb(0) to Dzlb(2). If the file is missing, the program shows a
        ' message and ends.
        tempFile = DirPath & "data\ckdz.db"
        If File.Exists(tempFile) Then
            Dim sr As StreamReader
            sr = New StreamReader(tempFile, Encoding.GetEncoding("gb2312"))
            Dim temp = sr.ReadToEnd()
            sr.Close()
            ReDim Dzlb(temp.Length - 1)
            For i As Integer = 0 To temp.Length - 1
                Dzlb(i) = temp(i)
            Next
        Else
            Beep()
            MsgBox("数据库【ckdz.db】损坏，请重新安装！", MsgBoxStyle.Information, "提示")
            End
        End If

        ' Places the browser exactly over PanelUp and brings it to the front, so the panel is
        ' hidden behind it.
        With WebBrowser1
            .Parent = Me
            .Size = PanelUp.Size
            .Location = PanelUp.Location
            .BringToFront()
            .Navigate("http://www.sample-site.example/telvivik/main.htm")
        End With

    End Sub
    '打开时加载
    Private Sub FormWzb_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Online only: DataSeek fills MdbTable, and its row count is stored in recodNum.
        If NetLinkYN Then
            strData = DirPath & "data\hzck.mdb"
            strSql = "select ID from hzck"
            If ModSub.DataSeek(strData, "hzck", strSql) Then
                recodNum = MdbTable.Rows.Count
                MdbTable.Dispose()
                MdbRow.Delete()
            End If
        End If
        curPage = 0
        TreeView1.Enabled = True
        Dim Aiblj As String = DirPath & "data\config.xml"
        Dim MRegValue As String
        ' If the stored registration value equals Jqm itself, the user is unregistered. If it
        ' equals GetZcm(Jqm), the user is registered and the register menu is disabled. Any other
        ' value means unregistered.
        If File.Exists(Aiblj) Then
            Try
                MRegValue = ReadXml(Aiblj, "用户注册", "title") '是否注册过
                If MRegValue = Jqm Then
                    RegYN = False
                Else
                    Dim tempZcm As String = GetZcm(Jqm)
                    If MRegValue = tempZcm Then
                        RegYN = True
                        mnuReg.Enabled = False
                    Else
                        RegYN = False
                    End If
                End If

                ' The older value "True" is read as 多媒体. The menu text shows the mode as stored,
                ' before the downgrades below, so it can differ from the mode actually used.
                ShowMode = ReadXml(Aiblj, "显示模式", "title")
                If ShowMode = "True" Then ShowMode = "多媒体"
                设置显示模式.Text = ShowMode
                If NetLinkYN Then
                    If Not RegYN AndAlso ShowMode = "多媒体" Then
                        ShowMode = "纯文本" '非注册，多媒体时，默认为纯文本模式
                    End If
                Else
                    '离线版本，多媒体模式时，默认为纯文本模式
                    If ShowMode = "多媒体" Then
                        ShowMode = "纯文本"
                    End If
                End If

                mnuTxtBox.Text = "当前模式：" & ShowMode
                ' The mode picks the setup. For example, offline with 多媒体 stored gives 纯文本 and
                ' WbMode. Multimedia sets the background images before DmtMode runs. Any other
                ' value goes to ZjsMode.
                If ShowMode = "纯文本" Then
                    WbMode()
                ElseIf ShowMode = "多媒体" Then
                    BackImg = My.Resources.wtbj
                    BackImg0 = BackImg '创建新的背景图
                    imgLock = BackImg
                    DmtMode()
                Else '智能模式
                    ZjsMode()
                End If

                Cznr = ReadXml(Aiblj, "词展内容", "title")
                设置词展内容.Text = Cznr

                MRegValue = ReadXml(Aiblj, "音乐飘移", "title")
                ' An empty setting gives False. Otherwise the string is converted to Boolean, such
                ' as "True". A string that cannot be converted throws, and the Catch below handles
                ' it.
                If MRegValue = Nothing Then
                    yyPy = False
                Else
                    yyPy = MRegValue
                End If
                是否音乐飘移.Checked = yyPy

                JCFW = ReadXml(Aiblj, "教材范围", "title")
                设置教材范围.Text = JCFW
            Catch ex As Exception
                ' An exception leaves the settings after it unread, but startup continues. Only a
                ' missing file ends the program.
                Beep()
                MsgBox("读配置文件失败，最好重新安装！", MsgBoxStyle.Information, "提示")
            End Try
        Else
            Beep()
            MsgBox("配置文件丢失，请重新安装！", MsgBoxStyle.Information, "提示")
            End
        End If

        ' For unregistered users, timeSum is reset to 0 on each start.
        If Not RegYN Then
            timeSum = 0
        End If
        ' These labels become the root nodes of TreeView1 through fill_treeleaf.
        Dim NodeValue() As String = {"清词丽句", "结果库总", "记录号", "音码", "词目", "字数", "句子", "叠字", _
        "词性", "结构", "音韵", "趣味", "词义", "分类", "相对", "娱乐", "英语"}
        TreeView1.SelectedNode = Nothing
        TreeView1.Nodes.Clear()
        fill_treeleaf(NodeValue, 0)

        ' blnStart is set last, after the tree is rebuilt and the temporary images are cleared.
        ClearTempImg()
        blnStart = True
    End Sub
    '关闭托盘窗体
    Friend Sub Telvivik_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Clears the running flags, then waits 50 ms before deleting the image folders.
        SeekImgRun = False
        Cznr = False
        ylYN = False : dmtRun = False
        System.Threading.Thread.Sleep(50)
        Dim Mpath As String = DirPath & "image\"
        ' Deletes every subfolder of image\ with all its contents. A folder that fails to delete
        ' is skipped, and the rest are still deleted. The handler then ends the process, so
        ' closing is never cancelled.
        For Each x In Directory.GetDirectories(Mpath)
            Try
                My.Computer.FileSystem.DeleteDirectory(x, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        Next
        End
    End Sub
#Region "若干菜单"
    '---------------------------------------软件菜单部分---------------------------------------   
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' The About and Register commands both open FormMain; only the window title tells them
        ' apart.
        Dim X As New FormMain '弹出关于的窗
        X.Text = "关于清词丽句"
        X.ShowDialog()
    End Sub

    Private Sub mnuReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReg.Click
        Dim AiConfig As String = DirPath & "data\config.xml"
        Dim MRegValue As String = ReadXml(AiConfig, "用户注册", "title") '是否注册过
        Try
            ' The stored string is converted to Boolean. A value that cannot be converted throws,
            ' and DrawInfor reports it. When the value is False, the instructions are shown and
            ' Jqm is fetched only if it is still empty. FormMain opens in every case.
            If MRegValue Then
                '已注册
            Else
                MsgBox("注册事项：" & vbCrLf & _
                   "1.再通过窗口Web页面链接查看注册方法并交费；" & vbCrLf & _
                   "2.交费完毕后把你的机器码发送到作者邮箱或QQ联系；" & vbCrLf & _
                   "3.QQ号及邮箱地址：12345678@mail.example" & vbCrLf, MsgBoxStyle.Information, "提示")
                If Jqm = Nothing Then
                    Jqm = GetMachineId() '获取机器码
                End If
            End If
        Catch ex As Exception
            DrawInfor("注册时读配置文件出错！", False, "失败")
        End Try
        Dim X As New FormMain
        X.Text = "注册"
        X.ShowDialog()
    End Sub
#End Region
    '文字框回车事件
    Private Sub mnuTxtBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mnuTxtBox.KeyDown
        Dim CC = Microsoft.VisualBasic.Right(Trim(mnuTxtBox.Text), 1)
        ' Enter starts a search only if the trimmed text is not empty and does not end with a
        ' full-width or ASCII exclamation mark.
        If Not CC = "！" AndAlso Not CC = "!" AndAlso e.KeyCode = Keys.Enter AndAlso UCase(Trim(mnuTxtBox.Text)) <> "" Then mnuseek_Click(sender, e)
    End Sub
    'Mono排工具栏时按文字宽度排文本框，不理会代码设的宽度（最简式100、纯文本250、多媒体310）：排之前把它定住
    Private Sub MenuStrip1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MenuStrip1.Layout
        ' Making the minimum and maximum sizes equal to the current width pins the width. A height
        ' of 0 leaves the height unconstrained.
        mnuTxtBox.TextBox.MinimumSize = New Size(mnuTxtBox.Width, 0)
        mnuTxtBox.TextBox.MaximumSize = mnuTxtBox.TextBox.MinimumSize
    End Sub
#Region "中间工具栏"
    ''' <summary>
    ''' Needs a selected node in TreeView1. In 清词丽句 mode, the untrimmed text is matched against
    ''' TreeView2's top-level nodes, and the first match wins. A node matches if its Val equals a
    ''' numeric key, or if its text contains the key (case-sensitive). For example, with key "5", a
    ''' node "15 a" matches by containment before a later node "5 b" is checked.
    ''' </summary>
    Private Sub mnuseek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSeek.Click
        If Not TreeView1.SelectedNode Is Nothing Then
            If CxFs = "清词丽句" Then
                strKey = mnuTxtBox.Text

                Dim tempNode As TreeNode = Nothing
                Dim tempTextA As String
                Dim index As Integer = -1
                For ii As Integer = 0 To TreeView2.Nodes.Count - 1
                    tempNode = TreeView2.Nodes.Item(ii)
                    tempTextA = tempNode.Text
                    If IsNumeric(strKey) AndAlso Val(tempTextA) = Val(strKey) Then
                        index = ii
                    ElseIf InStr(tempTextA, strKey, vbBinaryCompare) > 0 Then
                        index = ii
                    End If
                    If index <> -1 Then Exit For
                Next
                If index <> -1 Then
                    TreeView2.SelectedNode = tempNode
                Else
                    DrawInfor("没找到！", True, "嘎")
                End If
                Exit Sub
            Else
                ' At root level, only the 音码, 记录号 and 词义 modes may search; the others need a child
                ' node.
                If TreeView1.SelectedNode.Level = 0 AndAlso CxFs <> "音码" AndAlso CxFs <> "记录号" AndAlso CxFs <> "词义" Then
                    Beep()
                    DrawInfor("先要选择树状视图中的子结点！", False, "嘎")
                    Exit Sub
                End If
            End If

            strKey = Trim(mnuTxtBox.Text) '获得文本框的字符

            If TreeView1.SelectedNode Is Nothing AndAlso CxFs <> "音码" Then
                DrawInfor("请先选择节点！", False, "嘎")
                Exit Sub
            End If

            If strKey.Length = 0 Then
                DrawInfor("请在文本框中输入自己的内容！", True, "嘎")
                Exit Sub
            End If

            '获取第一个印码或英文字母
            If CxFs = "成语接龙" Then
                ' Makes the key two characters long with "h" or "x" second. For example, "ab"
                ' becomes "ax", "ah" stays "ah", and "a" becomes "ax". The text box shows this
                ' form, and it reaches SearchChAn as the last argument.
                If strKey <> Nothing Then
                    If strKey.Length >= 2 Then
                        strKey = Mid(strKey, 1, 2)
                        Dim xx = Mid(strKey, 2, 1)
                        If xx <> "h" AndAlso xx <> "x" Then
                            strKey = Mid(strKey, 1, 1) & "x"
                        End If
                    ElseIf strKey.Length = 1 Then
                        strKey += "x"
                    End If
                    mnuTxtBox.Text = strKey
                Else
                    DrawInfor("请在文本框中输入文字或选择表格中的文字！", False, "嘎")
                    Exit Sub
                End If

                '强制中断后台词展
                ZjLockYN = True
                ' Stops playback and clears the foreground image before the chain search.
                APlayer.URL = Nothing
                ForeImg = Nothing

                strKey = Mid(strKey, 1, 1)
                ' Only the first character is kept and passed through DcJmJmZf with DcDm.加密 and
                ' YSMM.
                strKey = DcJmJmZf(strKey, DcDm.加密, YSMM) '需要解密再搜索
            End If

            ' In chain mode, SearchChAn leaves its result in CyjlStr, which ShowHelpWeb then
            ' shows.
            SearchChAn(strKey, mnuTCBox.Text, TreeView1.SelectedNode.Text, mnuTxtBox.Text)
            If CxFs = "成语接龙" Then
                ShowHelpWeb("成语接龙结果：" & CyjlStr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws CyjlStr as rings of lettered circles on an xcW-by-xcW bitmap. Nothing is drawn when
    ''' CyjlStr is empty.
    ''' </summary>
    Friend Sub DrawCyjl(ByVal jlfs As String)
        Application.DoEvents()
        If CyjlStr <> Nothing Then
            Dim bmp As New Bitmap(xcW, xcW)
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias ' 使绘图更平滑
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            '-------------------------------
            Dim Zjl() As String = Nothing
            ' Zjl is filled only when CyjlStr ends with a comma. That comma is removed first, so
            ' Split does not create an empty last item.
            If Microsoft.VisualBasic.Right(CyjlStr, 1) = "," Then
                CyjlStr = Mid(CyjlStr, 1, CyjlStr.Length - 1)
                Dim ArrZjl() As String = CyjlStr.Split(","c)
                ReDim Zjl(UBound(ArrZjl))
                ArrZjl.CopyTo(Zjl, 0)
            End If
            Dim sBrush As New System.Drawing.SolidBrush(Color.Blue)
            Dim sfont As New System.Drawing.Font("隶书", 14)
            Dim Zkd = GetWordSize("中", New System.Drawing.Font("隶书", 14))
            Dim Zdk As Single = 3 + Zkd.Width / 2
            Dim xTemp As Int16 = 0
            Dim xcHz As New Collection
            ' Each item adds all its characters except the last. An item's first character gets a
            ' "T" key and the others get "F"; the running xTemp in the key keeps repeated
            ' characters unique. For example, "ABCD,DEFG," adds A B C D E F with A and D marked T,
            ' so xTemp is 6.
            For Each Vsc In Zjl
                For j As Integer = 0 To Vsc.Length - 2
                    If j = 0 Then
                        xcHz.Add(Vsc(j), "T" & xTemp.ToString & Vsc(j))
                    Else
                        xcHz.Add(Vsc(j), "F" & xTemp.ToString & Vsc(j))
                    End If
                    xTemp += 1
                Next
            Next
            If jlfs = "x" Then '横播为单数，末尾添加最后一个字
                ' In "x" mode the 4th character of the last item is added, so the example above
                ' also gets G and xTemp becomes 7.
                xcHz.Add(Mid(Zjl(Zjl.Length - 1), 4, 1), "F" & xTemp.ToString & Mid(Zjl(Zjl.Length - 1), 4, 1))
                xTemp += 1
            End If
            ' Collection indexes start at 1, hence i + 1. Each row holds a character and its T/F
            ' flag.
            Dim zz(xTemp, 1) As String
            For i As Integer = 0 To xTemp - 1
                Dim yy As String = xcHz(i + 1)
                zz(i, 0) = yy
                If xcHz.Contains("T" & i.ToString & yy) Then
                    zz(i, 1) = "T"
                Else
                    zz(i, 1) = "F"
                End If
            Next

            xcHz.Clear()

            Dim Zxd As New Point(xcW / 2, xcH / 2)
            ' Draws alternating half-rings that join into a spiral. The upper arc runs from π to
            ' 2π at radius 80+80j around the centre. The lower arc runs from 0 to π at radius
            ' 100+80j around a centre 20 pixels to the left. For j=0, the upper arc ends at X+80,
            ' where the lower arc begins (X-20+100), and the lower arc ends at X-120, where the
            ' next upper arc of radius 120 begins.
            If jlfs = "x" Then
                Dim Rh As Single = 40
                Dim Rz As Single = 80
                Dim X As Single = Zxd.X
                Dim Y As Single = Zxd.Y
                Dim k As Int16 = 0
                For j As Integer = 0 To 6
                    X = Zxd.X
                    Dim fr As Single = (2 * Rz + j * 2 * Rh) / 2
                    ' ant is how many circles of diameter 2*Zdk fit on the half-ring, rounded to
                    ' Int16. For example, with Zdk 13 and fr 80, π*80/26 is 9.67, giving 10
                    ' circles 18° apart.
                    Dim ant As Int16 = (System.Math.PI * fr) / (Zdk * 2)
                    Dim At1 As Single = 180 / ant
                    Try
                        For i As Integer = 0 To ant - 1
                            If k >= xTemp Then Exit For
                            Ai = System.Math.PI + At1 * i * System.Math.PI / 180
                            Dim xx As Single = X + fr * System.Math.Cos(Ai)
                            Dim yy As Single = Y + fr * System.Math.Sin(Ai)

                            Dim timerect As RectangleF
                            timerect = New RectangleF(xx - Zdk, yy - Zdk, Zdk * 2, Zdk * 2)
                            ' Each character is drawn as a black circle with a coloured circle 1
                            ' pixel up and to the left, then the text. T marks a word's first
                            ' character and is filled GreenYellow; all others are Yellow.
                            g.FillEllipse(Brushes.Black, timerect)
                            timerect = New RectangleF(xx - Zdk - 1, yy - Zdk - 1, Zdk * 2, Zdk * 2)
                            If zz(k, 1) = "T" Then
                                g.FillEllipse(Brushes.GreenYellow, timerect)
                            Else
                                g.FillEllipse(Brushes.Yellow, timerect)
                            End If
                            timerect = New RectangleF(xx - Zdk + 3, yy - Zdk + 4, Zdk * 2, Zdk * 2)
                            g.DrawString(zz(k, 0), New System.Drawing.Font("隶书", 14), sBrush, timerect)

                            k += 1
                        Next

                    Catch ex As Exception

                    End Try
                    If (k >= xTemp) Then Exit For
                    fr = (2 * Rz + (j * 2 + 1) * Rh) / 2
                    ant = System.Math.PI * fr / (Zdk * 2)
                    At1 = 180 / ant
                    X = Zxd.X - 0.5 * Rh
                    Try
                        For i As Integer = 0 To ant - 1
                            If k >= xTemp Then Exit For
                            Ai = At1 * i * System.Math.PI / 180
                            Dim xx As Single = X + fr * System.Math.Cos(Ai)
                            Dim yy As Single = Y + fr * System.Math.Sin(Ai)

                            Dim timerect As RectangleF
                            timerect = New RectangleF(xx - Zdk, yy - Zdk, Zdk * 2, Zdk * 2)
                            g.FillEllipse(Brushes.Black, timerect)
                            timerect = New RectangleF(xx - Zdk - 1, yy - Zdk - 1, Zdk * 2, Zdk * 2)
                            If zz(k, 1) = "T" Then
                                g.FillEllipse(Brushes.GreenYellow, timerect)
                            Else
                                g.FillEllipse(Brushes.Yellow, timerect)
                            End If
                            timerect = New RectangleF(xx - Zdk + 3, yy - Zdk + 4, Zdk * 2, Zdk * 2)
                            g.DrawString(zz(k, 0), New System.Drawing.Font("隶书", 14), sBrush, timerect)

                            k += 1
                        Next

                    Catch ex As Exception

                    End Try

                Next

            ElseIf jlfs = "h" Then
                ' "h" mode puts every circle on a single ring. The radius grows with the count,
                ' from the total character width divided by 2π plus 12·ln(count). For example, 10
                ' characters 20 pixels wide give about 31.8+27.6 = 59.4, with steps of 36°,
                ' starting at the right and going clockwise.
                Dim Rh As Single = 12 * System.Math.Log(xTemp)
                Dim R2 As Single = Zkd.Width * xTemp / (2 * System.Math.PI) + Rh
                Dim mypen = New Pen(Color.Red, 1)
                Dim At1 As Single = 360 / xTemp
                Dim timerect As RectangleF
                timerect = New RectangleF(Zxd.X - R2, Zxd.Y - R2, R2 * 2, R2 * 2)
                g.DrawEllipse(mypen, timerect)

                For i As Integer = 0 To xTemp - 1
                    Ai = At1 * i * System.Math.PI / 180

                    Dim ParX As Single = R2 * System.Math.Cos(Ai)
                    Dim ParY As Single = R2 * System.Math.Sin(Ai)
                    Dim xx As Single = Zxd.X + ParX
                    Dim yy As Single = Zxd.Y + ParY
                    timerect = New RectangleF(xx - Zdk, yy - Zdk, Zdk * 2, Zdk * 2)
                    g.FillEllipse(Brushes.Black, timerect)
                    timerect = New RectangleF(xx - Zdk - 1, yy - Zdk - 1, Zdk * 2, Zdk * 2)
                    If zz(i, 1) = "T" Then
                        g.FillEllipse(Brushes.GreenYellow, timerect)
                    ElseIf zz(i, 1) = "F" Then
                        g.FillEllipse(Brushes.Yellow, timerect)
                    End If
                    timerect = New RectangleF(xx - Zdk + 3, yy - Zdk + 4, Zdk * 2, Zdk * 2)
                    g.DrawString(zz(i, 0), New System.Drawing.Font("隶书", 14), sBrush, timerect)
                Next
            End If

            ' ForeLockYN stays True while the foreground position, size, image copy and movement
            ' are set, and is released afterwards.
            ForeLockYN = True
            fx = 0 : fy = 0 : fw = xcW : fh = xcW
            ForeImg = CType(bmp.Clone, Bitmap)
            ForeMoveWay = BackMoveWayLb.原地不动

            ForeLockYN = False
            '-------------------------------
            Zjl = Nothing : zz = Nothing
            sBrush.Dispose()
            sfont.Dispose()
            g.Dispose()
        End If
    End Sub
    '语音文件-修改 --2009.11.10
    Private Sub mnuSyxg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyxg.Click
        ' Only 1 or 2 is accepted. Each line of d:\old.txt is transformed by DcJmJmZf in that mode
        ' and written to d:\new.txt in the system default encoding. Processing stops at the first
        ' empty line, and the window title shows the current line index.
        Dim XGType As Integer = Val(mnuTxtBox.Text) '  0-1时间反转 2-5音高
        If Not (XGType = 1 Or XGType = 2) Then
            MsgBox("请在文本框中输入1或2")
            Exit Sub
        End If
        Dim aif As String = "d:\old.txt"
        Dim aifarr() As String = Nothing
        ReadFileToArray(aif, aifarr)
        Dim abcd As String, abz As String
        Dim objWriter As New System.IO.StreamWriter("d:\new.txt", False, System.Text.Encoding.Default)
        For i As Integer = 0 To aifarr.Length - 1
            abcd = aifarr(i)
            If abcd = "" Or abcd = Nothing Then Exit For
            abz = DcJmJmZf(abcd, XGType, YSMM) '<<====文件解密
            objWriter.WriteLine(abz)
            Me.Text = i.ToString
        Next
        objWriter.Close()
        aifarr = Nothing
        MsgBox("ok")
    End Sub
    '压缩语音文件 --2009.11.10
    Private Sub mnuYswj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYswj.Click
        Dim strMdb = mnuTxtBox.Text
        ' The name must be exactly 4 characters; DirPath & name & ".mdb" is compressed into a file
        ' of the same name with a .rar extension.
        If Len(strMdb) = 4 Then
            Dim strFile As String = DirPath & strMdb & ".mdb"
            Dim StrRar As String = DirPath & strMdb & ".rar"
            ClsZip.ZipFile(strFile, StrRar)
            MsgBox("ok!")
        End If
    End Sub
    '语音文件解密 --2009.11.10
    Private Sub mnuJmwj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJmwj.Click
        Dim strMdb = mnuTxtBox.Text
        If Len(strMdb) = 4 Then
            Dim StrRar As String = DirPath & strMdb & ".rar"
            ' Runs JmjmFile with YSMM in the "in" direction on DirPath & name & ".rar".
            JmjmFile(StrRar, YSMM, "in")
            MsgBox("ok!")
        End If
    End Sub

    Private Sub mnuYswjj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYswjj.Click
        ' Compresses a fixed folder into a fixed archive path; no input from the form is used.
        ClsZip.ZipDir("F:\telvivik(2015)5.0\数据库\处理的数据库\kysb", "F:\telvivik(2015)5.0\数据库\处理的数据库\kysb.rar")
        MsgBox("ok!")
    End Sub
#End Region
End Class
