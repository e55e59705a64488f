' Handles mouse input on the PanelUp drawing surface for several word games and lookup modes,
' chosen by the CxFs string, and also handles the antonym menu command. MouseMove sets the Hand
' cursor over whatever MouseDown would act on. The 名句配对 and 衔尾相随 branches of MouseDown only
' respond while that cursor is Hand, so the two handlers must keep their hit rectangles and
' conditions in step. Game state lives in form fields shared by both handlers: WordInfor holds the
' 4x4 五词魔方 grid, ylWz holds tile positions, jlMj holds tile text and order, and clickJs and MjpdNo
' count progress. The *LockYN flags are raised around writes to the shared image and text fields,
' and SeekSltImg is started on a background thread after a new round loads.
Imports AxWMPLib
Imports System.Data.OleDb
Imports System.IO
Imports System.Timers
Imports WMPLib
Imports System.Media
Imports System.Threading

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

#Region "鼠标按下事件"
    ''' <summary>
    ''' Branches on the mode in CxFs. Right-click menu state is settled first, then the current
    ''' game's branch runs.
    ''' </summary>
    Private Sub PanelUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelUp.MouseDown
        Dim sMouse As New System.Drawing.Point(e.Location.X, e.Location.Y)
        ' In these game modes a right click disables all three context-menu items and ends the
        ' handler, so no game action runs for the right button.
        If CxFs = "图片词展" Or CxFs = "名句配对" Or CxFs = "成语接龙" Or CxFs = "五词魔方" Or CxFs = "衔尾相随" Or CxFs = "清词丽句" Then
            '测试模式下按键无效
            If e.Button = Windows.Forms.MouseButtons.Right Then
                复制解释.Enabled = False
                Me.显示解释.Enabled = False
                显示乐谱.Enabled = False
                Exit Sub
            End If
        End If
        ' A right click on a selected node enables copying the explanation. In 音乐词展 mode the score
        ' item is offered instead of copy. The explanation item stays disabled either way.
        If e.Button = Windows.Forms.MouseButtons.Right And Me.TreeView2.SelectedNode IsNot Nothing Then
            复制解释.Enabled = True
            Me.显示解释.Enabled = False
            If CxFs = "音乐词展" Then
                显示乐谱.Enabled = True
                复制解释.Enabled = False
            End If
        End If
        If CxFs = "五词魔方" Then    '五词魔方
            ' Two 40x30 buttons sit at the top left. The one starting at x 1 deals a new board,
            ' and the one starting at x 42 gives a hint.
            Dim rect_上1 As New Rectangle(1, 1, 40, 30)
            ' Refresh only works while PartLockYN is False. MouseMove offers the Hand cursor there
            ' under the same condition.
            If rect_上1.Contains(sMouse) And PartLockYN = False Then     '刷新
                SetProcessWorkingSetSize()
                Me.APlayer.URL = Nothing
                PlaySx("嘎")

                ZjLockYN = True
                cjRecord = False
                Word.cm = ""
                fh = 0
                ' GetCymf loads the new board and SeekSltImg then runs on a background thread. The
                ' flags end with PartLockYN True, which both enables grid clicks and disables this
                ' refresh button.
                Call GetCymf()
                Dim thd_main As New System.Threading.Thread(AddressOf SeekSltImg)
                thd_main.IsBackground = True
                thd_main.Start()
                BackLockYN = True
                BackImg = My.Resources.wtbj
                BackLockYN = False
                ForeLockYN = True
                TextLockYN = True
                PartLockYN = True
                ZjLockYN = True
                SeekImgRun = False
                ZjLockYN = False
                PartLockYN = True
                SeekImgRun = True
                Exit Sub
            End If
            Dim rect_上2 As New Rectangle(42, 1, 40, 30)
            If rect_上2.Contains(sMouse) Then     '退后
                ' When Word.cm is empty, the hint reads rows 3, 7, 11 and 15 of WordInfor. Column
                ' 4 gives the hfck ID, and its last four characters are shown beside the matching
                ' CY. Rows whose lookup fails are left out.
                If Word.cm = "" Then
                    Dim Txt As String = Nothing, cxsj As String, bhstr As String, ss As String, path As String, z As Integer
                    PlaySx("嘎")
                    bhstr = "hfck"
                    path = DirPath & "data\hfck.mdb"
                    For z = 0 To 3
                        cxsj = "select CY from " & bhstr & " where (ID=" & Val(WordInfor(z * 4 + 3, 4)) & ")"
                        If ModSub.DataSeek(path, bhstr, cxsj) Then
                            MdbRow = MdbTable.Rows(0)
                            cxsj = MdbRow.Item(0)
                            ss = Microsoft.VisualBasic.Right(WordInfor(z * 4 + 3, 4), 4)
                            Txt = Txt & (z + 1).ToString & ". " & ss & "----" & cxsj & Microsoft.VisualBasic.Space(4)
                        End If
                    Next
                    Txt = Txt & vbCrLf & "*****************" & vbCrLf
                    Txt = Txt & vbCrLf & "还有一个自己找！"
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    ShowHelpWeb("五词魔方提示：" & Txt)
                Else
                    ' A press while Word.cm holds text only clears it.
                    Word.cm = ""
                End If
                Exit Sub
            End If
            Dim gox, xy As Integer
            ' Column 3 serves as a mark, so xy is the first cell holding "h", or -1 when no cell
            ' is marked.
            xy = -1
            For gox = 0 To 15    '  查找空格位置
                If WordInfor(gox, 3) = "h" Then
                    xy = gox
                    Exit For
                End If
            Next
            ' mozfs(i) lists the six other cells sharing a row or column with cell i of the
            ' row-major grid. For cell 5 (row 1, column 1) these are 4,6,7 in its row and 1,9,13
            ' in its column.
            Dim mozfs() As String = {"1,2,3,4,8,12", "0,2,3,5,9,13", "0,1,3,6,10,14", "0,1,2,7,11,15", "5,6,7,0,8,12", "4,6,7,1,9,13", "4,5,7,2,10,14", "4,5,6,3,11,15", "9,10,11,0,4,12", "8,10,11,1,5,13", "8,9,11,2,6,14", "8,9,10,3,7,15", "13,14,15,0,4,8", "12,14,15,1,5,9", "12,13,15,2,6,10", "12,13,14,3,7,11"}
            For gox = 0 To 15
                ' Cell gox sits at column gox Mod 4 and row gox \ 4. Each cell is mfR pixels
                ' square, starting at (125, 55).
                Dim mjqy As New Rectangle(125 + (gox Mod 4) * mfR, 55 + (gox \ 4) * mfR, mfR, mfR)
                If mjqy.Contains(sMouse) And PartLockYN = True Then
                    If xy >= 0 Then
                        If gox <> xy Then
                            ' A swap needs a marked cell in the same row or column. With cell 5
                            ' marked, clicking 13 swaps columns 0 to 2 of both rows, while
                            ' clicking 10 does nothing and the mark stays.
                            If Array.IndexOf(mozfs(xy).Split(","c), gox.ToString) >= 0 Then      '第1,第2,第3位
                                ZjLockYN = True
                                Dim cmstr1, cmstr2, cyh As String
                                cmstr1 = WordInfor(gox, 0)
                                cmstr2 = WordInfor(gox, 1)
                                cyh = WordInfor(gox, 2)
                                WordInfor(gox, 0) = WordInfor(xy, 0)
                                WordInfor(gox, 1) = WordInfor(xy, 1)
                                WordInfor(gox, 2) = WordInfor(xy, 2)
                                WordInfor(xy, 0) = cmstr1
                                WordInfor(xy, 1) = cmstr2
                                WordInfor(xy, 2) = cyh
                                ' The mark is cleared rather than moved, so the next click marks a
                                ' fresh cell.
                                WordInfor(xy, 3) = ""
                                PlaySx("通")
                                ' cymfBqs goes up once per swap.
                                cymfBqs += 1
                                ZjLockYN = False
                            End If
                        End If
                    Else
                        ' With no mark yet, the clicked cell becomes marked. Clicking the marked
                        ' cell again leaves it marked.
                        WordInfor(gox, 3) = "h"
                    End If
                    Exit Sub
                End If
            Next
            Exit Sub
        End If
        If CxFs = "名句配对" Then    '名句配对
            ' Presses count here only if MouseMove already set the Hand cursor.
            If Me.Cursor = Windows.Forms.Cursors.Hand Then
                Dim rect_上1 As New Rectangle(2, 2, 60, 40)
                Dim rect_上2 As New Rectangle(xcW - 64, 2, 60, 30)
                If rect_上1.Contains(sMouse) Then     '刷新
                    ' While MjpdNo is below 9 it advances by one and jlMj(MjpdNo, 0) becomes the
                    ' shown text. Each of the ten tiles gets column 3 set to 100 and its y reset
                    ' to 150.
                    If MjpdNo < 9 Then
                        For gox = 0 To 9
                            ylWz(gox, 3) = 100
                            ylWz(gox, 1) = 150
                        Next
                        PlaySx("嘎")
                        clickJs = 0
                        cjRecord = False
                        TextLockYN = True
                        ForeLockYN = True
                        MjpdNo += 1
                        Word.cm = jlMj(MjpdNo, 0)
                        Dim thd_main As New System.Threading.Thread(AddressOf SeekSltImg)
                        thd_main.IsBackground = True
                        thd_main.Start()

                        ' Word.cy is cut at the first 【, which drops an appended block such as the
                        ' 【反义词】 section that mnuFyc_Click adds.
                        Dim xh As Integer = InStr(Word.cy, "【")
                        If xh > 0 Then
                            Word.cy = Microsoft.VisualBasic.Mid(Word.cy, 1, xh - 1)
                        End If
                        MdbTable.Dispose()
                        MdbRow.Delete()
                        trbc = 0
                        Exit Sub
                    End If
                ElseIf rect_上2.Contains(sMouse) Then     '刷新
                    ' Once MjpdNo reaches 9, the right button starts a new group from GetGroupMj
                    ' using the menu text box value. It resets MjpdNo to 0 and zeroes every tile
                    ' position.
                    If MjpdNo >= 9 Then
                        MjpdNo = 0
                        For gox = 0 To 9
                            ylWz(gox, 0) = 0
                            ylWz(gox, 1) = 0
                        Next
                        PlaySx("嘎")
                        Call GetGroupMj(Me.mnuTCBox.Text)
                        Word.cm = jlMj(0, 0)
                        Dim thd As New System.Threading.Thread(AddressOf SeekSltImg)
                        thd.IsBackground = True
                        thd.Start()

                        cjRecord = False
                        TextLockYN = True
                        ForeLockYN = True
                        PartLockYN = True
                        ForeImg = Nothing
                        Exit Sub
                    End If
                End If

                For gox = 0 To 9
                    ' Tiles are 45-pixel squares anchored at ylWz(i, 0), ylWz(i, 1). The bounds
                    ' are strict, so a press on the edge pixel misses.
                    If e.X > ylWz(gox, 0) And e.X < ylWz(gox, 0) + 45 And e.Y > ylWz(gox, 1) And e.Y < ylWz(gox, 1) + 45 Then
                        ' Column 2 holds the pair number of a tile. A match with MjpdNo drops the
                        ' 3D word as the foreground from y -50 toward 20. The bitmap is cloned so
                        ' the local one can be disposed.
                        If ylWz(gox, 2) = MjpdNo Then
                            Dim myBitmap As Bitmap = Draw3DWord()
                            SeekImgRun = False
                            PartLockYN = True
                            ForeLockYN = True

                            ForeMoveWay = BackMoveWayLb.缓降
                            ForeDhzs = 1
                            ForeImg = myBitmap.Clone
                            fx = 10
                            fw = ForeImg.Width
                            fh = ForeImg.Height
                            fy = -50
                            fy0 = 20
                            ForeLockYN = False
                            PlaySx("通")
                            TextLockYN = False
                            PartLockYN = True
                            myBitmap.Dispose()
                        Else
                            ' A wrong tile copies its pair number into column 3 and moves to y
                            ' -100, above the panel, where it can no longer be hit.
                            ylWz(gox, 3) = ylWz(gox, 2)
                            PlaySx("失败")
                            ylWz(gox, 1) = -100
                        End If
                        Exit For
                    End If
                Next gox
            End If
        End If
        If CxFs = "衔尾相随" Then
            If Me.Cursor = Windows.Forms.Cursors.Hand Then
                Dim rect_上1 As New Rectangle(1, 1, 40, 30)
                ' The top-left button restarts, and the button 41 pixels in from the panel's right
                ' edge reveals the answer.
                Dim rect_上2 As New Rectangle(PanelUp.Width - 41, 1, 40, 30)
                If rect_上1.Contains(sMouse) Then     '刷新
                    SetProcessWorkingSetSize()
                    System.Windows.Forms.Application.DoEvents()
                    Me.APlayer.URL = Nothing

                    clickJs = 0
                    ForeLockYN = True
                    ForeImg = Nothing
                    ' On failure the error is shown and the handler stops, after clickJs and the
                    ' foreground have already been reset.
                    If GetXwxsC("衔尾相随") = False Then
                        DrawInfor("因故出错！", False, "失败")
                        Exit Sub
                    End If
                    MjpdNo = 1
                    upText = ""
                    cjRecord = False
                    TextLockYN = False
                    PlaySx("嘎")
                ElseIf rect_上2.Contains(sMouse) Then
                    ' jlMj(i, 1) is the order key of tile i. Sorting the keys carries the
                    ' characters along, so cyArr ends up holding the 15 characters in chain order.
                    Dim cyArr(14) As String, llArr(14) As Integer
                    For gox = 0 To 14
                        cyArr(gox) = jlMj(gox, 0)
                        llArr(gox) = jlMj(gox, 1)
                    Next
                    System.Array.Sort(llArr, cyArr)
                    Dim Txt As String = "衔尾相随查看结果：", onecy As String = Nothing, cyArr4(4) As String
                    Dim wz As Integer = 0
                    ' Each idiom shares its last character with the next one's first. Characters
                    ' 0-3, 3-6, 6-9 and 9-12 give four idioms, and 12-14 plus character 0 closes
                    ' the ring into a fifth.
                    For gox = 0 To 14
                        onecy = onecy + cyArr(gox)
                        If onecy.Length = 4 Then
                            cyArr4(wz) = onecy
                            wz += 1
                            onecy = Microsoft.VisualBasic.Mid(onecy, 4, 1)
                        ElseIf gox = 14 Then
                            cyArr4(wz) = onecy + cyArr(0)
                        End If
                    Next
                    ' The five idioms are listed in random order by drawing indexes 0 to 4 until
                    ' the keyed Collection holds five. Its key rejects repeats.
                    Randomize()
                    Dim mjjh As New Collection, suiji As Integer
                    Do
                        suiji = Int(Rnd() * 5)   '生成0~4的随机数
                        If mjjh.Contains(cyArr4(suiji)) = False Then
                            mjjh.Add(cyArr4(suiji), cyArr4(suiji))
                            If mjjh.Count = 5 Then Exit Do
                        End If
                    Loop
                    For gox = 1 To mjjh.Count
                        Txt = Txt & gox.ToString & "--" & mjjh(gox) & Microsoft.VisualBasic.Space(4)
                    Next
                    ShowHelpWeb(Txt)
                    cyArr = Nothing : llArr = Nothing
                    PlaySx("嘎")
                Else
                    ' clickJs counts tile presses. The code sets it to 20000 on a broken chain and
                    ' to 888 on a complete one.
                    clickJs += 1
                    Dim rst_xb As Integer = -1
                    ' From the second press on, rst_xb is the tile with the largest order number
                    ' in column 2, which is the last one placed.
                    If clickJs > 1 Then
                        Dim xll As Integer = 0
                        For gox = 0 To 14
                            If CDbl(jlMj(gox, 2)) > xll Then
                                xll = jlMj(gox, 2)
                                rst_xb = gox
                            End If
                        Next
                    End If
                    Dim zqpd As Boolean = True
                    Dim dqz, dqbf As String
                    dqbf = Nothing
                    For gox = 0 To 14
                        If e.X > ylWz(gox, 0) And e.X < ylWz(gox, 0) + 45 And e.Y > ylWz(gox, 1) And e.Y < ylWz(gox, 1) + 45 Then
                            upText = upText + jlMj(gox, 0)
                            ' The first press only gives the tile order 1, so any tile can start
                            ' the chain.
                            If clickJs = 1 Then
                                jlMj(gox, 2) = 1
                                Exit Sub
                            Else
                                ' Each prefix of upText is checked against CyjlStr, and a prefix
                                ' found there is remembered in dqbf. Once a prefix is not found,
                                ' removing dqbf must leave text that CyjlStr contains, or a single
                                ' character equal to CyjlStr's first, which closes the ring.
                                ' Otherwise zqpd stays True and the chain counts as broken.
                                For w = 1 To upText.Length
                                    dqz = Microsoft.VisualBasic.Mid(upText, 1, w)
                                    If InStr(CyjlStr, dqz) > 0 Then
                                        zqpd = False
                                        dqbf = dqz
                                    Else
                                        dqz = Replace(dqz, dqbf, "")
                                        If dqz.Length = 1 Then    ' 末位字
                                            If dqz = CyjlStr(0) Then
                                                zqpd = False
                                            Else
                                                zqpd = True
                                                Exit For
                                            End If
                                        ElseIf InStr(CyjlStr, dqz) > 0 Then
                                            zqpd = False
                                        Else
                                            zqpd = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' A broken chain shows the animated 流泪 image at the lower right, with
                            ' the frame count read from the image. The value 20000 exceeds the
                            ' 1000 at which MouseMove stops offering tiles.
                            If zqpd Then
                                PlaySx("失败")
                                clickJs = 20000
                                ForeLockYN = True
                                ForeImg = My.Resources.流泪
                                fw = ForeImg.Width
                                fh = ForeImg.Height
                                Dim fram As New Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                                ForeDhzs = ForeImg.GetFrameCount(fram)
                                ForeMoveWay = BackMoveWayLb.原地不动
                                fx = xcW - fw * 1.5
                                fy = xcH - fh - 6
                                ForeLockYN = False
                            Else '    通过
                                PlaySx("通")
                                ' clickJs above 14 means all 15 tiles sit in a valid chain, so the
                                ' 28-frame 90x130 dance animation and the music play.
                                If clickJs > 14 Then
                                    clickJs = 888
                                    ForeLockYN = True
                                    ForeImg = My.Resources.dance
                                    fw = 90
                                    fh = 130
                                    ForeDhzs = 28
                                    fx = xcW - fw * 1.5
                                    fy = xcH - fh + 2
                                    ForeLockYN = False
                                    PlaySjMusic()
                                End If
                                ' The pressed tile's three fields swap with slot rst_xb + 1, where
                                ' 14 wraps to 0. That slot's order then becomes the previous
                                ' slot's plus one, and slot 0 follows slot 14. Example: if slot 3
                                ' was last placed with order 4 and tile 9 is pressed, rows 9 and 4
                                ' swap and slot 4 gets order 5.
                                Dim noCy1, noCy2 As String, dj As String
                                noCy1 = jlMj(gox, 0) : noCy2 = jlMj(gox, 1) : dj = jlMj(gox, 2)
                                If clickJs < 14 Then
                                    rst_xb += 1
                                    If rst_xb > 14 Then rst_xb = 0
                                    jlMj(gox, 0) = jlMj(rst_xb, 0) : jlMj(gox, 1) = jlMj(rst_xb, 1) : jlMj(gox, 2) = jlMj(rst_xb, 2)
                                    jlMj(rst_xb, 0) = noCy1 : jlMj(rst_xb, 1) = noCy2 : jlMj(rst_xb, 2) = dj
                                    If rst_xb = 0 Then
                                        jlMj(rst_xb, 2) = jlMj(14, 2) + 1
                                    Else
                                        jlMj(rst_xb, 2) = jlMj(rst_xb - 1, 2) + 1
                                    End If
                                Else
                                    rst_xb += 1
                                    If rst_xb > 14 Then rst_xb = 0
                                    jlMj(gox, 0) = jlMj(rst_xb, 0) : jlMj(gox, 1) = jlMj(rst_xb, 1) : jlMj(gox, 2) = jlMj(rst_xb, 2)
                                    jlMj(rst_xb, 0) = noCy1 : jlMj(rst_xb, 1) = noCy2 : jlMj(rst_xb, 2) = dj
                                    If rst_xb = 0 Then
                                        jlMj(rst_xb, 2) = jlMj(14, 2) + 1
                                    Else
                                        jlMj(rst_xb, 2) = jlMj(rst_xb - 1, 2) + 1
                                    End If
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            '点击发音
            Dim rect As New Rectangle(2, 10, 20, 20)
            ' The speaker icon reads the current word through SAPI at rate -2. Speech is
            ' asynchronous so the form keeps responding.
            If rect.Contains(sMouse) Then
                MyVoice.GetVoices("name=Microsoft Mary", "")
                MyVoice.Rate = -2
                ' Without a Chinese voice, only 英语 mode speaks and other modes stay silent.
                If audioChinaOk Then  '有中文
                    If CxFs = "英语" Then
                        MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(1)  '美国英语
                        MyVoice.Speak(Word.cm & "," & Word.cy, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync)
                    Else
                        MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(0)  '中文
                        Dim yysp As String = Word.cm
                        If Word.zj <> Nothing Then
                            ' Colons are replaced with Chinese commas in the stored Word.zj
                            ' itself, not just in the spoken copy.
                            Word.zj = Word.zj.Replace(":", "，")
                            yysp = yysp & "。" & Word.zj
                        End If
                        MyVoice.Speak(yysp, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync)
                    End If
                Else '无中文
                    If CxFs = "英语" Then
                        MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(1)  '美国英语
                        MyVoice.Speak(Word.cm & Word.cy, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync)
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "鼠标移动事件"
    ''' <summary>
    ''' Sets the cursor over the same areas MouseDown handles, which also decides which presses
    ''' count in the Hand-gated modes. Outside 多媒体 mode, and in the three listed modes, the cursor
    ''' is left as it is.
    ''' </summary>
    Private Sub PanelUp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelUp.MouseMove
        If CxFs = "图片词展" Then Exit Sub
        If CxFs = "成语接龙" Then Exit Sub
        If CxFs = "音乐词展" Then Exit Sub
        If ShowMode <> "多媒体" Then Exit Sub

        Dim sMouse As New System.Drawing.Point(e.Location.X, e.Location.Y)
        Me.Cursor = Cursors.Arrow
        If CxFs = "五词魔方" Then    '五词魔方
            Dim rect_上1 As New Rectangle(1, 1, 40, 30)
            Dim rect_上2 As New Rectangle(42, 1, 40, 30)
            Me.Cursor = Cursors.Arrow
            If rect_上2.Contains(sMouse) Then
                Me.Cursor = Cursors.Hand
            ElseIf rect_上1.Contains(sMouse) Then
                ' Refresh shows Hand only while PartLockYN is False, the same test MouseDown
                ' makes.
                If PartLockYN = False Then
                    Me.Cursor = Cursors.Hand
                End If
            End If

            For gox = 0 To 15
                Dim mjqy As New Rectangle(125 + (gox Mod 4) * mfR, 55 + (gox \ 4) * mfR, mfR, mfR)
                ' Grid cells show Hand only while PartLockYN is True, that is, once a board is in
                ' play.
                If mjqy.Contains(sMouse) And PartLockYN = True Then
                    Me.Cursor = Cursors.Hand
                    Exit Sub
                End If
            Next gox
            Exit Sub
        End If
        If CxFs = "名句配对" Then    '名句配对
            Me.Cursor = Cursors.Arrow
            Dim rect_上1 As New Rectangle(2, 2, 60, 30)
            Dim rect_上2 As New Rectangle(xcW - 64, 2, 60, 30)
            If rect_上1.Contains(sMouse) Then     '刷新
                If MjpdNo < 9 Then
                    Me.Cursor = Cursors.Hand
                End If
            ElseIf rect_上2.Contains(sMouse) Then     '刷新
                If MjpdNo >= 9 Then
                    Me.Cursor = Cursors.Hand
                End If
            End If
            ' After a match MouseDown leaves ForeLockYN False. Tiles then stop taking presses
            ' until a refresh sets it True again.
            If ForeLockYN = True Then
                For i As Short = 0 To 9
                    If e.X > ylWz(i, 0) And e.X < ylWz(i, 0) + 45 And e.Y > ylWz(i, 1) And e.Y < ylWz(i, 1) + 45 Then
                        Me.Cursor = Cursors.Hand
                        Exit For
                    End If
                Next
            End If
        End If
        If CxFs = "衔尾相随" Then
            Me.Cursor = Cursors.Arrow
            Dim rect_上1 As New Rectangle(1, 1, 40, 30)
            Dim rect_上2 As New Rectangle(PanelUp.Width - 41, 1, 40, 30)
            If rect_上1.Contains(sMouse) Then     '重新开始
                Me.Cursor = Cursors.Hand
            ElseIf rect_上2.Contains(sMouse) Then  '结果
                Dim zqpd As Boolean = True
                ' The result button is offered only while some tile still has order 0.
                For gox = 0 To 14    '判断全部拖走否       2处；
                    If CDbl(jlMj(gox, 2)) = 0 Then
                        zqpd = False
                        Exit For
                    End If
                Next
                If zqpd = False Then
                    Me.Cursor = Cursors.Hand
                End If
            End If
            ' From a clickJs of 1000 upward, such as the 20000 set on a broken chain, tiles no
            ' longer get the Hand cursor.
            If clickJs >= 1000 Then Exit Sub    '胜败已经定论
            For gox As Short = 0 To 14
                If e.X > ylWz(gox, 0) And e.X < ylWz(gox, 0) + 45 And e.Y > ylWz(gox, 1) And e.Y < ylWz(gox, 1) + 45 Then
                    ' A tile is offered only when it is unplaced (order 0) and TextLockYN is
                    ' False.
                    If TextLockYN = False And CDbl(jlMj(gox, 2)) = 0 Then
                        Me.Cursor = Cursors.Hand
                    End If
                    Exit For
                End If
            Next
        End If

    End Sub
#End Region

#Region "查反义词"
    ''' <summary>
    ''' Finds antonyms of the selected TreeView2 entry. English words are looked up in yyjf.mdb, and
    ''' other entries are matched in hzck.mdb by ZF and a mirrored JB level.
    ''' </summary>
    Private Sub mnuFyc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFyc.Click
        Dim hcjg As String = Nothing, fhcjg As String = Nothing, bhstr As String, k As Integer
        If CxFs = "英语" Then
            Dim strTxt As String
            strTxt = Me.TreeView2.SelectedNode.Text
            ' Single quotes are doubled for the SQL literal. The word is searched inside FY with a
            ' space on each side, so only whole space-separated words match.
            bhstr = "select FY from fycb where (instr(FY,' " & Replace(strTxt, "'", "''") & " ') > 0)"
            If ModSub.DataSeek(DirPath & "data\yyjf.mdb", "fycb", bhstr) = True Then
                ' Each matching FY row becomes one numbered line in the message box.
                For k = 0 To MdbTable.Rows.Count - 1
                    MdbRow = MdbTable.Rows(k)
                    hcjg = hcjg & (k + 1).ToString & ". " & MdbRow.Item(0) & vbCrLf
                Next
                MdbTable.Dispose()
                MdbRow.Delete()

                PlaySx("通")
                MsgBox(hcjg)
            Else
                DrawInfor("没找到反义词！", False, "嘎")
            End If
        Else
            Dim x, y, xy As Integer
            x = Me.TreeView2.SelectedNode.Index
            y = 0
            ' WordInfor holds one row per TreeView2 node.
            xy = x + y
            ' Column 9 holds the entry's level and column 8 its ZF group. The query asks for JB
            ' equal to 6 minus jb, so level 2 looks for JB 4 and level 3 looks for JB 3.
            Dim jb As Integer = WordInfor(xy, 9)
            If WordInfor(xy, 8) <> Nothing Then
                Dim zf As String = Replace(WordInfor(xy, 8), "'", "''")
                Select Case jb
                    Case 1
                        bhstr = "select CM from hzck where (ZF= '" & zf & "' and JB= " & 5 & ")"
                    Case 2
                        bhstr = "select CM from hzck where (ZF= '" & zf & "' and JB= " & 4 & ")"
                    Case 3
                        bhstr = "select CM from hzck where (ZF= '" & zf & "' and JB= " & 3 & ")"
                    Case 4
                        bhstr = "select CM from hzck where (ZF= '" & zf & "' and JB= " & 2 & ")"
                    Case 5
                        bhstr = "select CM from hzck where (ZF= '" & zf & "' and JB= " & 1 & ")"
                End Select
                If ModSub.DataSeek(DirPath & "data\hzck.mdb", "hzck", bhstr) = True Then
                    Dim ghz As String
                    For k = 0 To MdbTable.Rows.Count - 1
                        MdbRow = MdbTable.Rows(k)
                        ghz = MdbRow.Item(0)
                        ' Stored CM values are decrypted with DcJmJmZf before being joined.
                        ghz = DcJmJmZf(ghz, DcDm.解密, YSMM)
                        hcjg = hcjg & ghz & "、"
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    ' Drops the trailing 、 separator.
                    hcjg = Microsoft.VisualBasic.Mid(hcjg, 1, hcjg.Length - 1)
                    ' TextLockYN is raised while Word.cy and the text height change and lowered
                    ' afterwards. Half the panel height is given to the text.
                    TextLockYN = True
                    Word.cy = Word.cy & vbCrLf & "【反义词】：" & vbCrLf & hcjg
                    Word.cyheight = PanelUp.Height / 2
                    TextLockYN = False
                    ' In 纯文本 mode the text goes to Label1, and in 最简式 mode it appears as a popup
                    ' at the form's Left and Top.
                    If ShowMode = "纯文本" Then Label1.Text = Word.cy
                    If ShowMode = "最简式" Then Help.ShowPopup(Me, Word.cy, New Point(Left, Top))
                Else
                    Me.mnuTxtBox.Text = "没有查到数据！"
                    PlaySx("失败")
                End If
            Else
                ' An entry with no ZF in column 8 gets the same no-data message as a failed
                ' lookup.
                Me.mnuTxtBox.Text = "没有查到数据！"
                PlaySx("失败")
            End If
        End If
    End Sub
#End Region

End Class
