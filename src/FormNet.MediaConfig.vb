' Handles menu and combo-box events for a form that shows words and decorates a picture area. One
' group looks up near-synonyms for the node selected in TreeView2, either from an English table or
' from level-coded rows whose text is passed through DcJmJmZf. It also builds a same-root word
' page for WebBrowser1 and paints a two-colour progress strip straight onto the screen beside the
' form. Another group picks background and foreground images, their position, size and movement,
' and particle effects. Image and particle handlers set BackLockYN, ForeLockYN or PartLockYN to
' True before changing shared image, position or particle state. Gallery handlers fill SzcySz with
' image URLs before calling GetImgWebPage.
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    '==================================================================进入背景
    '================================================================================
#Region "==当前词及同根词的近义词============================================"
    ''' <summary>
    ''' Takes one of two paths depending on CxFs. For "英语" it reads an English table and shows one
    ''' randomly chosen row in a message box. Otherwise it uses the WordInfor row matching the
    ''' selected node's index to query hzck and appends the collected words to Word.cy under a
    ''' "【近义词】" heading.
    ''' </summary>
    Private Sub mnuJyc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJyc.Click
        Dim sTemp As String = Nothing
        Dim SqlStr As String = Nothing
        If CxFs = "英语" Then   '找英语近义词
            Dim n As Integer
            Dim sWord As String = TreeView2.SelectedNode.Text
            ' The space before the word makes instr match only where the word follows a space
            ' inside JY. Single quotes are doubled so the value stays inside the SQL string
            ' literal.
            SqlStr = "select * from jycb where (instr(JY,' " & sWord.Replace("'", "''") & "') > 0)"
            If ModSub.DataSeek(DirPath & "data\yyjf.mdb", "fycb", SqlStr) Then   '先试英语近义词
                n = MdbTable.Rows.Count
                Randomize()
                ' Int(Rnd() * n) gives a row index from 0 to n-1. For example, with n = 4 and
                ' Rnd() = 0.9 the result is Int(3.6) = 3, the last row.
                Dim m As Integer = Int(Rnd() * n)
                MdbRow = MdbTable.Rows(m)
                sWord = MdbRow.Item(0)
                Dim sTemps As String = MdbRow.Item(1)
                MdbTable.Dispose()
                MdbRow.Delete()
                ' The trailing "+" is removed so Split does not produce an empty final entry. For
                ' example, "a+b+c+" becomes "a+b+c", which splits into {a, b, c}. The message then
                ' reads "a", "1. b", "2. c", one per line, so entry 0 acts as the heading and the
                ' rest are numbered from 1.
                If Strings.Right(sTemps, 1) = "+" Then
                    sTemps = Mid(sTemps, 1, sTemps.Length - 1)
                End If
                Dim arr() As String = sTemps.Split("+"c)
                Dim sTemp0 As String = arr(0) & vbCrLf
                Dim i As Integer
                For i = 1 To UBound(arr)
                    sTemp0 &= i.ToString & ". " & arr(i) & vbCrLf
                Next
                PlaySx("通")
                MsgBox(sTemp0)
            Else
                mnuTxtBox.Text = "没找到近义词！"
                PlaySx("失败")
            End If
        Else    '找同根词的近义词
            Dim iTgc As Integer = TreeView2.SelectedNode.Index '第几个同根词
            Dim iYysj As Integer = 0                '要用第几个用指向
            ' WordInfor holds one row per TreeView2 node, and iYysj is fixed at 0. Column 8 is the
            ' text to search and column 9 its level.
            Dim sZF As String = WordInfor(iTgc + iYysj, 8)
            Dim iJB As Integer = WordInfor(iTgc + iYysj, 9)
            If sZF <> Nothing Then
                ' Level 3 is queried on its own, while levels 1–2 and 4–5 are queried as pairs
                ' ordered by JB ascending. Rows of the lower level therefore come first in the
                ' joined list.
                Select Case iJB
                    Case 3
                        SqlStr = "select CM from hzck where (ZF= '" & sZF.Replace("'", "''") & "' and JB= 3)"
                    Case 1, 2
                        SqlStr = "select CM from hzck where (ZF= '" & sZF.Replace("'", "''") & "' and (JB=1 or JB= 2)) Order By JB ASC"
                    Case 4, 5
                        SqlStr = "select CM from hzck where (ZF= '" & sZF.Replace("'", "''") & "' and (JB=4 or JB= 5)) Order By JB ASC"
                End Select

                Dim SelectTableName As String = "hzck"  '找近意字
                If ModSub.DataSeek(DirPath & "data\hzck.mdb", SelectTableName, SqlStr) Then
                    Dim n As Integer = MdbTable.Rows.Count
                    Dim i As Integer
                    For i = 0 To n - 1
                        Dim sCm As String
                        MdbRow = MdbTable.Rows(i)
                        sCm = MdbRow.Item(0)
                        ' Each stored CM value passes through DcJmJmZf with DcDm.解密 and YSMM
                        ' before it is joined with "、".
                        sCm = DcJmJmZf(sCm, DcDm.解密, YSMM)
                        sTemp &= sCm & "、"
                    Next
                    ' Drops the final "、" separator, so "A、B、" becomes "A、B".
                    sTemp = Mid(sTemp, 1, sTemp.Length - 1)
                    ' TextLockYN stays True only while Word.cy and Word.cyheight are written,
                    ' following the same bracket pattern the image handlers use with their own
                    ' lock flags.
                    TextLockYN = True
                    Word.cy &= vbCrLf & "【近义词】：" & vbCrLf & sTemp
                    Word.cyheight = PanelUp.Height / 2
                    TextLockYN = False
                    ' Only the "纯文本" and "最简式" display modes are refreshed here. The popup is
                    ' anchored at the form's own top-left screen position.
                    If ShowMode = "纯文本" Then Label1.Text = Word.cy
                    If ShowMode = "最简式" Then Help.ShowPopup(Me, Word.cy, New Point(Left, Top))
                Else
                    mnuTxtBox.Text = "没有查到数据！"
                    PlaySx("失败")
                End If
            Else
                mnuTxtBox.Text = "没有查到数据！"
                PlaySx("失败")
            End If
        End If
    End Sub
#End Region
    '===================================================================
#Region "==同根词单词释义图=========================================================="
    ''' <summary>
    ''' Builds a same-root word page for the selected node and shows it in WebBrowser1 over PanelUp.
    ''' Text containing a space or a hyphen is rejected before any lookup.
    ''' </summary>
    Private Sub mnuTgc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTgc.Click
        Dim sZf As String = TreeView2.SelectedNode.Text
        If InStr(sZf, " ") > 0 OrElse InStr(sZf, "-") > 0 Then
            DrawInfor("无同根词！", 0, "失败")
            Exit Sub
        End If
        ' The busy cursor set here is restored at the end on every path after the early exit.
        Cursor = New Cursor(DhGb)
        Dim tgcArr() As String = Nothing
        ' When WordInfor has exactly two columns, the list is built by GetXtcz from Word.cm.
        ' Otherwise GetYyTgc builds it from the node text. In both cases tgcArr is passed in and
        ' is checked for Nothing afterwards.
        If WordInfor.GetLength(1) = 2 Then
            GetXtcz(Word.cm, tgcArr)
        Else
            GetYyTgc(sZf, tgcArr)
        End If
        If tgcArr IsNot Nothing Then
            Dim htmfile As String = DirPath & "data\temp.htm"
            MakeWeb(tgcArr, htmfile)
            If htmfile <> Nothing Then
                ' The browser takes PanelUp's exact size and location, so it covers that panel.
                With WebBrowser1
                    .Navigate(htmfile)
                    .Visible = True
                    .Size = PanelUp.Size
                    .Location = PanelUp.Location
                End With
                PlaySx("通")
            Else
                PlaySx("失败")
            End If
        Else
            PlaySx("失败")
        End If
        Cursor = Cursors.Arrow
    End Sub
#End Region
    '=====================================================================================
    Friend Sub ShowLrc(ByVal MusicText As String, ByVal s As Double, ByVal wordLeng As Integer)
        ' Paints MusicText into a bitmap that fills the free width to the right of the form minus
        ' 200 px, at 50 px high. Dark shadow and outline layers go down first, then a green
        ' gradient fill, and then the first wordLeng*s pixels are covered with a red/yellow copy
        ' to show progress. For example, with SCREEN_W = 1920, Left = 100 and Width = 800 the
        ' strip is 820 px wide. A width of zero or less exits here because a Bitmap needs a
        ' positive width.
        If SCREEN_W - Left - Width - 200 <= 0 Then Exit Sub '窗体右边没有地方显示
        Dim scrBmp As New Bitmap(SCREEN_W - Left - Width - 200, 50)
        Dim font As New Font("幼圆", 40, FontStyle.Regular, GraphicsUnit.Pixel)
        Using gp As Graphics = Graphics.FromImage(scrBmp)
            gp.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gp.CompositingMode = Drawing2D.CompositingMode.SourceOver
            gp.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Const X As Integer = 0
            Const Y As Integer = 5
            ' Five shadow passes are offset 1 to 5 px down-right. Their start alpha falls as
            ' 90−18n (72, 54, 36, 18, 0), so the farthest copy is invisible.
            For n As Integer = 1 To 5
                Using back As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 18 * n, 0, 0, 0), Color.FromArgb(100 - n * 20, 0, 0, 0))
                    gp.DrawString(MusicText, font, back, X + n, Y + n)
                End Using
            Next
            ' Three outline rings are drawn in all eight directions at offsets 1 to 3 px, with
            ' alpha 90−30n (60, 30, 0).
            For n As Integer = 1 To 3
                Using back As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 30 * n, 0, 0, 0), Color.FromArgb(90 - 30 * n, 0, 0, 0))
                    gp.DrawString(MusicText, font, back, X - n, Y)
                    gp.DrawString(MusicText, font, back, X - n, Y - n)
                    gp.DrawString(MusicText, font, back, X, Y - n)
                    gp.DrawString(MusicText, font, back, X + n, Y - n)
                    gp.DrawString(MusicText, font, back, X + n, Y)
                    gp.DrawString(MusicText, font, back, X + n, Y + n)
                    gp.DrawString(MusicText, font, back, X, Y + n)
                    gp.DrawString(MusicText, font, back, X - n, Y + n)
                End Using
            Next
            ' The gradient runs vertically over one font height, YellowGreen at the top to
            ' DarkGreen at the bottom.
            Using myBrush As New Drawing2D.LinearGradientBrush(New Point(X, Y), New Point(X, Y + font.Height), Color.YellowGreen, Color.DarkGreen)
                gp.DrawString(MusicText, font, myBrush, X, Y)
            End Using
            Dim scrBmp2 As New Bitmap(SCREEN_W - Left - Width - 200, 50)
            Using gp2 As Graphics = Graphics.FromImage(scrBmp2)
                gp2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                gp2.CompositingMode = Drawing2D.CompositingMode.SourceOver
                gp2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Using myBrush2 As New Drawing2D.LinearGradientBrush(New Point(X, Y), New Point(X, Y + font.Height), Color.LightYellow, Color.Red)
                    gp2.DrawString(MusicText, font, myBrush2, X, Y)
                End Using
            End Using
            ' Only columns 0 to wordLeng*s of the highlight bitmap are copied, 40 px tall from Y =
            ' 5. For example, wordLeng = 300 and s = 0.5 colour the first 150 px red/yellow.
            gp.DrawImage(scrBmp2, New Rectangle(X, Y, CInt(wordLeng * s), 40), New Rectangle(X, Y, CInt(wordLeng * s), 40), GraphicsUnit.Pixel)
            scrBmp2.Dispose()
        End Using
        Try
            ' Draws onto the device context returned by GetDC(0), just right of the form at screen
            ' y = 0. Any exception is swallowed, so a failed paint never reaches the caller.
            Dim MonitorGp As Graphics = Graphics.FromHdc(API.GetDC(0))
            MonitorGp.DrawImageUnscaled(scrBmp, Left + Width + 5, 0)
            MonitorGp.Dispose()
        Catch ex As Exception
        End Try
        scrBmp.Dispose() : font.Dispose()
    End Sub

#Region "选择版图"
    ''' <summary>
    ''' Sets LrcGch to "bj", then maps the combo index to a category. Index 4 loads a local file
    ''' directly into BackImg. Index 0 copies seekImgArr into SzcySz. The remaining categories
    ''' download a list of file names and keep those whose 1-based characters match a code: 景观 needs
    ''' "5" first and "1" seventh, 行为 needs "6" first, and 动态 needs "2" seventh.
    ''' </summary>
    Private Sub CoBoxBjt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxBjt.SelectedIndexChanged
        LrcGch = "bj"
        Dim bjtLb As String = Nothing
        Dim n As Integer = 0
        Select Case CoBoxBjt.SelectedIndex
            Case 0
                bjtLb = "意义"
            Case 1
                bjtLb = "景观"
            Case 2
                bjtLb = "行为"
            Case 3
                bjtLb = "动态"
            Case 4
                bjtLb = "本地背景图"
        End Select
        If bjtLb = "本地背景图" Then
            Dim openfile As New System.Windows.Forms.OpenFileDialog
            openfile.FileName = ""
            openfile.Title = "选择背景图文件"
            openfile.Filter = "(*.jpg)|*.jpg|(*.png)|*.png|(*.gif)|*.gif|(*.bmp)|*.bmp"
            openfile.InitialDirectory = "c:\"
            openfile.Multiselect = False
            openfile.ShowDialog()
            Dim ImgFilePath As String = openfile.FileName
            ' A cancelled dialog leaves FileName as "", which VB treats as equal to Nothing, so
            ' the background is left unchanged.
            If ImgFilePath <> Nothing Then
                ' BackLockYN is held while BackImgWebPath and BackImg are replaced together.
                BackLockYN = True
                BackImgWebPath = ImgFilePath
                BackImg = GetImgForArray(ImgFilePath)
                BackLockYN = False
            End If
        Else
            If bjtLb = "意义" Then
                SzcySz = seekImgArr.Clone
                n = SzcySz.Length
            Else
                Dim TxtArr() As String = Nothing
                Dim sTemp As String = ReadWebCode("http://www.picshare.example/telvivik/BackImg.htm", "utf") '读背景图路径
                If sTemp <> Nothing AndAlso bjtLb <> Nothing Then
                    ' The list is split on CR, and each line then has its LF removed. SzcySz is
                    ' sized for every line, so n can never run past its end before the trim.
                    TxtArr = sTemp.Split(vbCr)
                    ReDim SzcySz(TxtArr.Length - 1)
                    Dim i As Integer
                    For i = 0 To UBound(TxtArr)
                        TxtArr(i) = TxtArr(i).Replace(vbLf, "")   '在ReadTextFile中多了一个Chr(10),\n
                        Select Case bjtLb
                            Case "景观"
                                If Mid(TxtArr(i), 1, 1) = "5" AndAlso Mid(TxtArr(i), 7, 1) = "1" Then
                                    SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                    n += 1
                                End If
                            Case "行为"
                                If Mid(TxtArr(i), 1, 1) = "6" Then
                                    SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                    n += 1
                                End If
                            Case "动态"
                                If Mid(TxtArr(i), 7, 1) = "2" Then
                                    SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                    n += 1
                                End If
                        End Select
                    Next
                    TxtArr = Nothing
                    ' The array is trimmed to n entries only when more than one name matched.
                    If n > 1 Then
                        ReDim Preserve SzcySz(n - 1)
                    End If
                Else
                    DrawInfor("取数据失败！", 0, "失败")
                    Exit Sub
                End If
            End If
            ' The gallery is shown only for more than one image, with the browser placed over
            ' TreeView2. A single match or none reports failure, and this applies to the 意义 copy
            ' as well.
            If n > 1 Then
                GetImgWebPage()  '显示图库
                WebBrowser1.Location = TreeView2.Location
                WebBrowser1.Size = TreeView2.Size
            Else
                DrawInfor("取数据失败！", 0, "失败")
            End If
        End If
    End Sub
#End Region
    '========================================================================
#Region "选择前景图"
    ''' <summary>
    ''' Sets LrcGch to "qj". Indexes 0 to 5 download a foreground list and filter names by one coded
    ''' character: 透明 needs "2" eighth, 动态 "2" seventh, and 人物, 动物, 植物 and 器物 need "1", "2", "3" and
    ''' "4" first. Index 6 removes the foreground and disables the position, size and movement
    ''' combos.
    ''' </summary>
    Private Sub CoBoxQjt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxQjt.SelectedIndexChanged
        LrcGch = "qj"
        Dim qjtLb As String = Nothing
        Dim n As Integer = 0
        Select Case CoBoxQjt.SelectedIndex
            Case 0
                qjtLb = "透明"
            Case 1
                qjtLb = "动态"
            Case 2
                qjtLb = "人物"
            Case 3
                qjtLb = "动物"
            Case 4
                qjtLb = "植物"
            Case 5
                qjtLb = "器物"
            Case 6
                qjtLb = "取消前景图"
        End Select
        If qjtLb = "本地前景图" Then
            DrawInfor("本地前景图将不能保存！", 0, "嘎")
            Dim openfile As New System.Windows.Forms.OpenFileDialog
            openfile.FileName = ""
            openfile.Title = "选择前景图文件"
            openfile.Filter = "(*.jpg)|*.jpg|(*.png)|*.png|(*.gif)|*.gif|(*.bmp)|*.bmp"
            openfile.InitialDirectory = "c:\"
            openfile.Multiselect = False
            openfile.ShowDialog()
            Dim ImgFilePath As String = openfile.FileName
            ForeLockYN = True
            If ImgFilePath <> Nothing Then
                ForeImg = Image.FromFile(ImgFilePath)
                fw = ForeImg.Width
                fh = ForeImg.Height
                Dim fd As New Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                ForeDhzs = ForeImg.GetFrameCount(fd)
                fx = x00 + 10 + (xcW - fw) / 2
                fy = SCREEN_H - 40 - fh - 10
                ForeLockYN = False
            End If
        ElseIf qjtLb = "取消前景图" Then
            ForeLockYN = True
            ForeImg = Nothing
            ForeDhzs = 0
            CoBoxQjtwz.Enabled = False
            CoBoxQjtdx.Enabled = False
            CoBoxQjtmove.Enabled = False
        Else
            ' The busy cursor covers the download and the filtering, and is reset at the end of
            ' this branch.
            Cursor = New Cursor(DhGb)
            Dim TxtArr() As String = Nothing
            Dim sTemp As String = ReadWebCode("http://www.picshare.example/telvivik/foreImg.htm", "utf")
            If qjtLb <> Nothing AndAlso sTemp <> Nothing Then
                TxtArr = sTemp.Split(vbCr)
                ReDim SzcySz(TxtArr.Length - 1)
                Dim i As Integer
                For i = 0 To UBound(TxtArr)
                    TxtArr(i) = TxtArr(i).Replace(vbLf, "")   '在ReadTextFile中多了一个Chr(10),\n
                    Select Case qjtLb
                        Case "透明"
                            If Mid(TxtArr(i), 8, 1) = "2" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                        Case "动态"
                            If Mid(TxtArr(i), 7, 1) = "2" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                        Case "人物"
                            If Mid(TxtArr(i), 1, 1) = "1" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                        Case "动物"
                            If Mid(TxtArr(i), 1, 1) = "2" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                        Case "植物"
                            If Mid(TxtArr(i), 1, 1) = "3" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                        Case "器物"
                            If Mid(TxtArr(i), 1, 1) = "4" Then
                                SzcySz(n) = "http://www.picshare.example/allimg/" & TxtArr(i)
                                n += 1
                            End If
                    End Select
                Next
                TxtArr = Nothing
                ' The array is trimmed to the match count. With no matches, ReDim to −1 leaves a
                ' zero-length array rather than failing.
                ReDim Preserve SzcySz(n - 1)
                GetImgWebPage()  '显示前景图
                WebBrowser1.Location = TreeView2.Location
                WebBrowser1.Size = TreeView2.Size
            Else
                DrawInfor("下载数据失败！", 0, "失败")
            End If
            Cursor = Cursors.Arrow
        End If
    End Sub
#End Region
    '=============================================================================
#Region "选择前景图位置、大小、方向"
    ''' <summary>
    ''' Places the foreground on a 3×3 grid in row-major order, with indexes 0 to 2 on the top row
    ''' and 6 to 8 on the bottom row. Columns are left at x00+10, centre at x00+10+(xcW−fw)/2 and
    ''' right at x00+xcW−fw−10, and rows follow the same pattern with y00, xcH and fh. For example,
    ''' x00 = 0, xcW = 800 and fw = 200 give x values of 10, 310 and 590.
    ''' </summary>
    Private Sub CoBoxQjtwz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxQjtwz.SelectedIndexChanged
        If ForeImg Is Nothing Then
            DrawInfor("当前还没有前景图！", 0, "嘎")
            Exit Sub
        End If
        ' ForeLockYN is held only while fx and fy are updated as a pair.
        ForeLockYN = True
        Select Case CoBoxQjtwz.SelectedIndex
            Case 0
                fx = x00 + 10
                fy = y00 + 10
            Case 1
                fx = x00 + 10 + (xcW - fw) / 2
                fy = y00 + 10
            Case 2
                fx = x00 + xcW - fw - 10
                fy = y00 + 10
            Case 3
                fx = x00 + 10
                fy = y00 + 10 + (xcH - fh) / 2
            Case 4
                fx = x00 + 10 + (xcW - fw) / 2
                fy = y00 + 10 + (xcH - fh) / 2
            Case 5
                fx = x00 + xcW - fw - 10
                fy = y00 + 10 + (xcH - fh) / 2
            Case 6
                fx = x00 + 10
                fy = y00 + xcH - 10 - fh
            Case 7
                fx = x00 + 10 + (xcW - fw) / 2
                fy = y00 + xcH - 10 - fh
            Case 8
                fx = x00 + xcW - fw - 10
                fy = y00 + xcH - 10 - fh
        End Select
        ForeLockYN = False
    End Sub

    ''' <summary>
    ''' Index 0 doubles fw and fh, index 1 halves them, and index 2 restores the image's own size.
    ''' Each of these re-anchors the image 10 px from the bottom-right corner, so fw = 200 doubled
    ''' to 400 gives fx = x00+xcW−410. Index 3 moves the foreground image and its path into the
    ''' background and clears ForeImg.
    ''' </summary>
    Private Sub CoBoxQjtdx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxQjtdx.SelectedIndexChanged
        If ForeImg Is Nothing Then
            DrawInfor("当前还没有前景图！", 0, "嘎")
            Exit Sub
        End If
        ForeLockYN = True
        Select Case CoBoxQjtdx.SelectedIndex
            Case 0
                fw *= 2
                fh *= 2
                fx = x00 + xcW - fw - 10
                fy = y00 + xcH - fh - 10
            Case 1
                fw /= 2
                fh /= 2
                fx = x00 + xcW - fw - 10
                fy = y00 + xcH - fh - 10
            Case 2
                fw = ForeImg.Width
                fh = ForeImg.Height
                fx = x00 + xcW - fw - 10
                fy = y00 + xcH - fh - 10
            Case 3
                BackLockYN = True
                BackImgWebPath = ForeImgWebPath
                BackImg = ForeImg
                ForeImg = Nothing
                BackLockYN = False
        End Select
        ForeLockYN = False
    End Sub

    '=========================================================================
    Private Sub CoBoxQjtmove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxQjtmove.SelectedIndexChanged
        ' Sets the movement mode and a starting point. 自左向右 starts fully off the left edge at
        ' x00−fw, and 自右向左 starts just past the right edge at x00+xcW. 原地不动 sits at the bottom
        ' right. 缓入 only moves the top to the bottom edge at y00+xcH and keeps the current fx.
        If ForeImg Is Nothing Then
            DrawInfor("当前还没有前景图！", 0, "嘎")
            Exit Sub
        End If
        ForeLockYN = True
        Select Case CoBoxQjtmove.SelectedIndex
            Case 0
                ForeMoveWay = BackMoveWayLb.自左向右
                fx = x00 - fw
                fy = y00 + xcH - fh - 10
            Case 1
                ForeMoveWay = BackMoveWayLb.自右向左
                fx = x00 + xcW
                fy = y00 + xcH - fh - 10
            Case 2
                ForeMoveWay = BackMoveWayLb.原地不动
                fx = x00 + xcW - fw - 10
                fy = y00 + xcH - fh - 10
            Case 3
                ForeMoveWay = BackMoveWayLb.缓入
                fy = y00 + xcH
        End Select
        ForeLockYN = False
    End Sub
#End Region

    ''' <summary>
    ''' PartLockYN is set before the particle kind changes. For snow, rain, heart, ball and fire it
    ''' is cleared once the matching array builder has run with xcW and xcH. Index 0, the
    ''' DownPartImg cases and any other index leave it True in this handler.
    ''' </summary>
    Private Sub CoBoxCj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoBoxCj.SelectedIndexChanged
        PartLockYN = True
        Cursor = New Cursor(DhGb)
        Select Case CoBoxCj.SelectedIndex
            Case 0
                PartName = PartWay.粒子
            Case 1
                PartName = PartWay.snow
                GetSnowArr(xcW, xcH)
                PartLockYN = False
            Case 2
                PartName = PartWay.rain
                GetRainArr(xcW, xcH)
                PartLockYN = False
            Case 3
                PartName = PartWay.flower
                ' The flower and leaf arrays come from a DownPartImg instance sized to the picture
                ' area, with flowerWay set to 0.
                Dim df As New DownPartImg With {.w0 = xcW, .h0 = xcH, .flowerWay = 0}
                df.GetFlowerArr()
            Case 4
                PartName = PartWay.leaf
                PartName = PartWay.flower
                Dim df As New DownPartImg With {.w0 = xcW, .h0 = xcH, .flowerWay = 0}
                df.GetLeafArr()
            Case 5
                PartName = PartWay.lover
                GetHeartArr(xcW, xcH)
                PartLockYN = False
            Case 6
                PartName = PartWay.ball
                GetBallArr(xcW, xcH)
                PartLockYN = False
            Case 7
                PartName = PartWay.fire
                GetFireArr(xcW, xcH)
                PartLockYN = False
            Case Else
                PartLockYN = True
        End Select
        Cursor = Cursors.Arrow
    End Sub

End Class
