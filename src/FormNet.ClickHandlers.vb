' Event handlers for FormNet: speaking or playing the current word, routing clicks from the
' embedded browser, checking the 4×4 tile arrangement in the 五词魔方 mode, looking up related entries
' in Access databases, and dragging the window by hand. Most handlers branch on the shared mode
' string CxFs and read shared state such as Word, WordInfor, the lock flags and the
' MdbTable/MdbRow pair that ModSub.DataSeek fills. Dragging depends on call order: MouseDown
' stores mouse_offset, and MouseMove then uses it.
Option Strict Off
Option Explicit On
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' When the media player already has a URL, that media plays and speech is skipped.
        If APlayer.URL <> vbNullString Then
            APlayer.Visible = True
            APlayer.Ctlcontrols.play()
            Exit Sub
        End If
        Dim strHint As String = vbNullString
        Dim blnNoThat As Boolean = False
        Try
            MyVoice = New SpeechLib.SpVoice
            ' A count of exactly one installed voice is taken to mean there is no Chinese engine;
            ' any other count sets audioChinaOk to True.
            If MyVoice.GetVoices("", "").Count = 1 Then '测试中文语音引擎是否存在
                strHint = "无中文语音引擎，将不能正常朗读！" & vbCrLf
                strHint = strHint & "若要安装中文语音引擎，请在网页上下载语音文件并安装。"
                audioChinaOk = False
                blnNoThat = True
            Else
                audioChinaOk = True
            End If
        Catch ex As Exception
            ' If the SpVoice cannot be created or its voices cannot be listed, the same hint is
            ' shown and the handler stops; audioChinaOk keeps its earlier value.
            strHint = "无中文语音引擎，将不能正常朗读！" & vbCrLf
            strHint = strHint & "若要安装中文语音引擎，请在网页上下载语音文件并安装。"
            blnNoThat = True
        End Try
        If strHint <> vbNullString Then MsgBox(strHint, MsgBoxStyle.Information, "提示")
        If blnNoThat Then Exit Sub
        If audioChinaOk Then '按国语发音
            MyVoice.Rate = -2
            MyVoice.GetVoices("name=Microsoft Mary", "")
            If CxFs = "英语" Then '读英文
                ' Chooses the voice by its place in the enumeration: index 1 for 英语 mode and index
                ' 0 otherwise.
                MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(1) '按英语发音
                ' SVSFlagsAsync makes Speak return at once, so the UI thread is not held while the
                ' word is read.
                MyVoice.Speak(Word.cm, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync) '读英语单词
            Else
                MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(0) '按中文发音
                MyVoice.Speak(Word.cm, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync) '读汉字
            End If
        Else
            MyVoice.Rate = -2
            If CxFs = "英语" Then '读英文
                MyVoice.Voice = MyVoice.GetVoices(String.Empty, String.Empty).Item(1) '按英语发音
                MyVoice.Speak(Word.cm & Word.cy, SpeechLib.SpeechVoiceSpeakFlags.SVSFlagsAsync) '读英语单词
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler, so it reaches the form through MeNet. It acts on whichever element has focus
    ''' in the page: anchors are sent outside, and the B212 input hides the browser and plays a
    ''' sound.
    ''' </summary>
    Public Shared Sub web_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTagName As String = MeNet.WebBrowser1.Document.ActiveElement.TagName
        Dim strURL As String
        Select Case strTagName
            Case "A"
                strURL = MeNet.WebBrowser1.Document.ActiveElement.GetAttribute("href")
                If Mid(strURL, 1, 5) <> "file:" Then System.Diagnostics.Process.Start(strURL)
            Case "INPUT"
                Select Case MeNet.WebBrowser1.Document.ActiveElement.Name
                    Case "B26"
                    Case "B212"
                        MeNet.WebBrowser1.Visible = False
                        PlaySx("嘎")
                End Select
        End Select
    End Sub

    Private Sub mnuTCBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTCBox.Click

    End Sub

    Private Sub 临时用ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 临时用ToolStripMenuItem.Click
        ' Passes the menu textbox text through GetZcm and writes the result back into the same box
        ' with the 注册码： prefix.
        Dim strZcm As String = GetZcm(mnuTxtBox.Text)
        mnuTxtBox.Text = "注册码：" & strZcm.ToString
    End Sub

    ''' <summary>
    ''' In 五词魔方 mode, tile i (0–15) keeps its text in WordInfor(i,0) and its ordinal in
    ''' WordInfor(i,1). Row 16 holds four once-only flags, one for each row/column pair.
    ''' </summary>
    Private Sub PanelUp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelUp.MouseUp
        If CxFs = "图片词展" OrElse CxFs = "名句配对" Then Exit Sub
        If CxFs = "五词魔方" Then
            ' Checking happens only while PartLockYN is True.
            If PartLockYN = False Then Exit Sub
            '----------------横行----------
            Dim zh0 As String = ""
            Dim blnZjs As Boolean

            ' Row 0 (tiles 0–3) matches when its ordinals step by one, such as 3,4,5,6; otherwise
            ' column 0 (tiles 0,4,8,12) is tested the same way. Either match plays the sound once.
            If WordInfor(0, 1) + 1 = WordInfor(1, 1) AndAlso WordInfor(1, 1) + 1 = WordInfor(2, 1) AndAlso WordInfor(2, 1) + 1 = WordInfor(3, 1) Then
                ' After the flag is set, later mouse-ups with the same arrangement stay silent.
                If WordInfor(16, 0) = 0 Then
                    WordInfor(16, 0) = 1
                    PlaySx("鸟叫")
                End If
            ElseIf WordInfor(0, 1) + 1 = WordInfor(4, 1) AndAlso WordInfor(4, 1) + 1 = WordInfor(8, 1) AndAlso WordInfor(8, 1) + 1 = WordInfor(12, 1) AndAlso WordInfor(16, 0) = 0 Then
                WordInfor(16, 0) = 1
                PlaySx("鸟叫")
            End If
            '----------------第二横行
            If WordInfor(4, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(7, 1) Then
                If WordInfor(16, 1) = 0 Then
                    WordInfor(16, 1) = 1
                    PlaySx("鸟叫")
                End If
            ElseIf WordInfor(1, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(16, 1) = 0 Then
                WordInfor(16, 1) = 1
                PlaySx("鸟叫")
            End If
            '-----------------第三横行
            If WordInfor(8, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(11, 1) Then
                If WordInfor(16, 2) = 0 Then
                    WordInfor(16, 2) = 1
                    PlaySx("鸟叫")
                End If
            ElseIf WordInfor(2, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(16, 2) = 0 Then
                WordInfor(16, 2) = 1
                PlaySx("鸟叫")
            End If
            '------------------第四横行
            If WordInfor(12, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(13, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(14, 1) + 1 = WordInfor(15, 1) Then
                If WordInfor(16, 3) = 0 Then
                    WordInfor(16, 3) = 1
                    PlaySx("鸟叫")
                End If
            ElseIf WordInfor(3, 1) + 1 = WordInfor(7, 1) AndAlso WordInfor(7, 1) + 1 = WordInfor(11, 1) AndAlso WordInfor(11, 1) + 1 = WordInfor(15, 1) AndAlso WordInfor(16, 3) = 0 Then
                WordInfor(16, 3) = 1
                PlaySx("鸟叫")
            End If
            '---------------------------
            If WordInfor(0, 1) + 1 = WordInfor(1, 1) AndAlso WordInfor(1, 1) + 1 = WordInfor(2, 1) AndAlso WordInfor(2, 1) + 1 = WordInfor(3, 1) Then
                If WordInfor(4, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(7, 1) Then
                    If WordInfor(8, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(11, 1) Then
                        If WordInfor(12, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(13, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(14, 1) + 1 = WordInfor(15, 1) Then
                            Dim strm0 As String = WordInfor(0, 0) & WordInfor(1, 0) & WordInfor(2, 0) & WordInfor(3, 0)
                            Dim strm1 As String = WordInfor(4, 0) & WordInfor(5, 0) & WordInfor(6, 0) & WordInfor(7, 0)
                            Dim strm2 As String = WordInfor(8, 0) & WordInfor(9, 0) & WordInfor(10, 0) & WordInfor(11, 0)
                            Dim strm3 As String = WordInfor(12, 0) & WordInfor(13, 0) & WordInfor(14, 0) & WordInfor(15, 0)
                            zh0 = Mid(strm0, fy0, 1) & Mid(strm1, fy0, 1) & Mid(strm2, fy0, 1) & Mid(strm3, fy0, 1)
                            blnZjs = True
                        End If
                    End If
                End If
            End If
            ' The column layout is tried only when the row layout did not form a full key.
            If blnZjs = False Then
                If WordInfor(0, 1) + 1 = WordInfor(4, 1) AndAlso WordInfor(4, 1) + 1 = WordInfor(8, 1) AndAlso WordInfor(8, 1) + 1 = WordInfor(12, 1) Then
                    If WordInfor(1, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(13, 1) Then
                        If WordInfor(2, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(14, 1) Then
                            If WordInfor(3, 1) + 1 = WordInfor(7, 1) AndAlso WordInfor(7, 1) + 1 = WordInfor(11, 1) AndAlso WordInfor(11, 1) + 1 = WordInfor(15, 1) Then
                                Dim strm0 As String = WordInfor(0, 0) & WordInfor(4, 0) & WordInfor(8, 0) & WordInfor(12, 0)
                                Dim strm1 As String = WordInfor(1, 0) & WordInfor(5, 0) & WordInfor(9, 0) & WordInfor(13, 0)
                                Dim strm2 As String = WordInfor(2, 0) & WordInfor(6, 0) & WordInfor(10, 0) & WordInfor(14, 0)
                                Dim strm3 As String = WordInfor(3, 0) & WordInfor(7, 0) & WordInfor(11, 0) & WordInfor(15, 0)
                                zh0 = Mid(strm0, fy0, 1) & Mid(strm1, fy0, 1) & Mid(strm2, fy0, 1) & Mid(strm3, fy0, 1)
                                blnZjs = True
                            End If
                        End If
                    End If
                End If

            End If
            ' The key goes through DcJmJmZf with DcDm.加密 and YSMM and is then compared with the
            ' first four characters of every Szcy entry. Only a match triggers the reward below.
            If blnZjs Then
                blnZjs = False
                zh0 = DcJmJmZf(zh0, DcDm.加密, YSMM)
                For zz = 0 To UBound(Szcy)
                    If Mid(Szcy(zz), 1, 4) = zh0 Then
                        blnZjs = True
                        Exit For
                    End If
                Next zz
                If blnZjs Then
                    ' Both locks stay raised while the flower part array and foreground image are
                    ' replaced, and they are lowered before the music starts.
                    ForeLockYN = True
                    PartLockYN = True
                    PartName = PartWay.flower '----图片名称(随即图片)
                    Dim df As New DownPartImg With {.h0 = xcH, .w0 = xcW, .flowerWay = 0}
                    df.GetFlowerArr()
                    ForeImg = My.Resources.乐队
                    ' The first frame dimension of the animated resource gives its frame count in
                    ' ForeDhzs. fw and fh record its size.
                    Dim fd As New System.Drawing.Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                    ForeDhzs = ForeImg.GetFrameCount(fd)
                    fw = ForeImg.Width
                    fh = ForeImg.Height
                    PartLockYN = False
                    ForeLockYN = False
                    PlaySjMusic()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills Word.zj with related entries for Word.cm. Words of four or more characters try yyjz
    ''' (成语 rows whose HY contains the word) and then zhck; shorter words search only zhck and
    ''' collect every match.
    ''' </summary>
    Private Sub mnuHyyy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHyyy.Click

        Word.zj = vbNullString
        If Word.cm.Length >= 4 Then
            ' Single quotes are doubled so that a word containing ' cannot end the SQL literal
            ' early.
            strSql = "Select YY from yyjz where (LX='成语' and instr(HY,'" & Replace(Word.cm, "'", "''") & "')>0 )" '冰肌玉骨
            strData = DirPath & "data\yyjz.mdb"
            tableName = "yyjz"
            If ModSub.DataSeek(strData, tableName, strSql) Then
                MdbRow = MdbTable.Rows(0)
                Word.zj = MdbRow.Item(0)
            Else
                ' CY is matched against DcJmJmZf output, so the search text (the word followed by
                ' ；) goes through the same call first.
                Dim strH As String = DcJmJmZf(Word.cm & "；", DcDm.加密, YSMM) '冰肌玉骨；
                strSql = "select CM from zhck where ( instr(CY,'" & Replace(strH, "'", "''") & "')>0 )"
                strData = DirPath & "data\zhck.mdb"
                If ModSub.DataSeek(strData, "zhck", strSql) Then '找到
                    MdbRow = MdbTable.Rows(0)
                    Word.zj = MdbRow.Item(0)
                End If
            End If
        Else
            Dim strH1 As String = DcJmJmZf(Word.cm & "；", DcDm.加密, YSMM) '冰肌玉骨；
            Dim strH2 As String = DcJmJmZf(Word.cm & "的；", DcDm.加密, YSMM) ' 肌玉骨的；
            ' Matches either "word；" or "word的；" in their encoded form.
            strSql = "select CM from zhck where ( instr(CY,'" & Replace(strH1, "'", "''") & "')>0 or instr(CY,'" & Replace(strH2, "'", "''") & "')>0)"
            strData = DirPath & "data\zhck.mdb"
            If ModSub.DataSeek(strData, "zhck", strSql) Then '找到
                ' Every matching row is appended, so rows A and B produce "A ; B ; ".
                For idx = 0 To MdbTable.Rows.Count - 1
                    MdbRow = MdbTable.Rows(idx)
                    Word.zj &= MdbRow.Item(0) & " ; "
                Next idx
            End If
        End If
        ' Runs after every lookup, whether or not anything was found.
        MdbTable.Dispose()
        MdbRow = Nothing '查不到时MdbRow是上一次查询的行(或没有)：放掉，不删
        ' A non-empty result is shown and the 通 sound plays; an empty result plays 失败.
        If Word.zj <> vbNullString Then
            MsgBox(Word.zj)
            PlaySx("通")
        Else
            PlaySx("失败")
        End If

    End Sub
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZxh.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles mnuClose.Click
        ' End stops the whole application right after this form closes.
        Me.Close()
        End
    End Sub
    Private Sub FormNet_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Records where the cursor pressed inside the form so that MouseMove can keep that point
        ' under the cursor.
        mouse_offset = New Point(e.X, e.Y)
    End Sub

    Private Sub FormNet_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' In 图片词展 mode the menu strip appears only while the cursor is in the right half of xcW
        ' and within the top 50 pixels.
        If CxFs = "图片词展" Then
            If e.X > xcW / 2 AndAlso e.Y < 50 Then
                MenuStrip1.Visible = True
            Else
                MenuStrip1.Visible = False
            End If
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Or e.Button = Windows.Forms.MouseButtons.Right Then
            ' Late-bound call, allowed by Option Strict Off. MousePosition is in screen
            ' coordinates, so a press at (30,10) with the cursor at (500,300) moves the form to
            ' (470,290).
            Dim myPos As Point = sender.findform.MousePosition
            myPos.Offset(0 - mouse_offset.X, 0 - mouse_offset.Y)
            sender.findform.Location = myPos
        End If
    End Sub
    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        ' A right-click with a node selected in TreeView2 enables 复制解释 and disables 显示解释. With no
        ' node selected, nothing changes.
        If e.Button = MouseButtons.Right Then
            If TreeView2.SelectedNode Is Nothing Then
                Exit Sub
            Else
                复制解释.Enabled = True
                显示解释.Enabled = False
            End If
        End If
    End Sub

    Private Sub PanelUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelUp.MouseEnter
        ' Acts only while dmtRun is True. 清词丽句 mode stores 123456 in xMove and stops there.
        If Not dmtRun Then Exit Sub
        If CxFs = "清词丽句" Then
            xMove = 123456
            Exit Sub
        End If
        If CxFs = "图片词展" OrElse CxFs = "名句配对" OrElse CxFs = "成语接龙" OrElse CxFs = "五词魔方" OrElse CxFs = "衔尾相随" OrElse CxFs = "音乐词展" OrElse CxFs = "娱乐" Then Exit Sub
        ' OrElse ensures GetLength is never called on Nothing. A WordInfor with two columns per
        ' tile, as in the tile layout above, leaves TextLockYN unchanged.
        If WordInfor Is Nothing OrElse WordInfor.GetLength(1) = 2 Then Exit Sub
        TextLockYN = True
    End Sub

End Class
