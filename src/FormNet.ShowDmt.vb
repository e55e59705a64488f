Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ShowDmt is a loop that builds each frame in an off-screen buffer the size of PanelUp. It
    ''' draws the background with its transition, then particles, the foreground image, lyrics and
    ''' the mode's text layer, shows the result and sleeps 50 ms. Other methods steer it only
    ''' through shared fields such as dmtRun, clickJs, fx, fy, qqjbl and PartImgSz. Because it calls
    ''' Invoke for GetSongTime, the song-time update runs on the form's thread even when this loop
    ''' runs on a worker thread.
    ''' </summary>
    Public Sub ShowDmt()
        ' These locals keep their values across passes. ForeImgDtx and Center_Img hold the
        ' horizontal and vertical progress of the current background transition, and BackImgDtx is
        ' the fractional frame index of an animated background. All start at 0 and are reset only
        ' when a new background is chosen.
        Dim ForeImgDtx, BackImgDtx, Center_Img As Single
        ' ForeFrameDtx is the fractional frame index shared by the foreground animation and the
        ' 五词魔方 cursor. xcgd is a phase that the 音乐词展 wave text steps by 5 degrees per pass and the
        ' 衔尾相随 ring steps by 0.04.
        Dim ForeFrameDtx, xcgd As Single
        ' zts counts passes after clickJs becomes 1; a new background is chosen once it passes
        ' 100, so at least about five seconds at 50 ms per pass.
        Dim zts As Integer

        ' x00,y00 is the origin every draw is offset by; here it is the buffer's top-left corner.
        x00 = 0 : y00 = 0
        ' Sel_Ys is the 37-pixel pitch between cells of the 4x4 五词魔方 grid.
        Dim Sel_Ys As Integer = 37

        Dim solid_zy As System.Drawing.SolidBrush
        ' The 英语 split-word display colours part i with solid_rnx(i Mod 5), cycling white, yellow,
        ' cyan, lime green and red.
        Dim solid_rnx(4) As System.Drawing.SolidBrush
        solid_rnx(0) = New System.Drawing.SolidBrush(Color.White)
        solid_rnx(1) = New System.Drawing.SolidBrush(Color.Yellow)
        solid_rnx(2) = New System.Drawing.SolidBrush(Color.Cyan)
        solid_rnx(3) = New System.Drawing.SolidBrush(Color.LimeGreen)
        solid_rnx(4) = New System.Drawing.SolidBrush(Color.Red)
        Dim fontBigby As New Font("隶书", 18, FontStyle.Bold)
        Dim fontT1mx As New Font("宋体", 12, FontStyle.Bold)
        Dim fontZjbd As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim fontByhz As New Font("宋体", 14, FontStyle.Bold)
        Dim baibig As New Pen(Color.White, 2)
        Dim BackImgUrl As String = Nothing, _
            BackImgOkh As String = Nothing

        Dim fontC As New Font("微软雅黑", 12, FontStyle.Bold)
        Dim fontCy As New Font("微软雅黑", 14, FontStyle.Bold)
        Dim fontA As New Font("隶书", 20, FontStyle.Bold)
        ' rect2 covers the whole xcW by xcH panel and sizes the buffer. rect is the header band,
        ' whose height later branches change. rect4 is the text box, which several branches
        ' reassign on every pass.
        Dim rect2 As New Rectangle(0, 0, xcW, xcH)
        Dim rect4 As New Rectangle(20, -10, xcW - 40, 100)
        Dim rect As New Rectangle(0, 0, xcW, 100)
        Dim format As New StringFormat()
        format.Alignment = StringAlignment.Near
        ' This is the default header gradient, opaque dark blue at the top fading to translucent
        ' blue; most text branches replace it with their own.
        Dim gradientBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(255, 0, 59, 96), Color.FromArgb(50, 0, 143, 245), System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        ' clickRgj and zeroPos start at (0,0). The 站立 and 开门 transitions pass them as
        ' parallelogram corners, and 衔尾相随 overwrites clickRgj with the centre of its ring.
        Dim clickRgj, zeroPos As PointF
        ' A single BufferedGraphics, allocated once before the loop, receives every draw of a
        ' pass. Render at the end then shows the finished frame in one step instead of piece by
        ' piece.
        Dim ms_moveinfor As BufferedGraphics = BufferedGraphicsManager.Current.Allocate(PanelUp.CreateGraphics(), rect2)
        ms_moveinfor.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        ' upPanel is typed Object, so the CreateGraphics call at renderFrame is late-bound.
        Dim upPanel As Object = MeNet.PanelUp

        Do
            ' Clearing dmtRun is the only way out of the loop; the check happens at the start of
            ' the next pass.
            If dmtRun = False Then Exit Do
            Dim x, y As Integer
            ' When RegYN is False, timeSum counts passes. Past 5000 passes (at least 250 seconds
            ' at 50 ms each) config.xml is set to 纯文本 and End stops the whole application.
            ' Choosing 多媒体 in the settings menu resets timeSum to 0.
            If RegYN = False Then
                timeSum += 1
                If timeSum > 5000 Then
                    ModifyXml(DirPath & "data\config.xml", "显示模式", "title", "纯文本")
                    End
                End If
            End If

            ' In 音乐词展 the position comes from the player each pass. When MjpdNo is 3, GetSongTime
            ' runs through Invoke and any failure is ignored. Any other MjpdNo jumps to lsdty, so
            ' that pass draws only the text layer on top of whatever the buffer already holds.
            If CxFs = "音乐词展" Then
                dqjd = APlayer.Ctlcontrols.currentPosition
                If MjpdNo = 3 Then
                    Try
                        Invoke(New getPlayTime(AddressOf GetSongTime))
                    Catch ex As Exception
                    End Try
                Else
                    GoTo lsdty
                End If
            End If

            ' In 图片词展, GetCzyz runs once every 121 passes: timerJs climbs to 121, then is reset to
            ' 0.
            If CxFs = "图片词展" Then
                timerJs += 1
                If timerJs > 120 Then
                    GetCzyz()
                    timerJs = 0
                End If
            End If

            ' While BackLockYN is True the background is frozen, and the Else branch below only
            ' redraws BackImg0, the last finished background.
            If BackLockYN = False Then '背景图未加锁
                ' clickJs = 1 means the last transition finished. Only 音乐词展 and 清词丽句 then pick a
                ' new background, and only after zts has counted past 100.
                If clickJs = 1 Then
                    If CxFs = "音乐词展" OrElse CxFs = "清词丽句" Then
                        zts += 1
                        If zts > 100 Then
                            ' clickJs returns to 0 so the new transition runs, and BackImgOkh is
                            ' cleared so only the file checks below can mark an image as found.
                            zts = 0 : clickJs = 0 : BackImgOkh = Nothing
                            If CxFs = "音乐词展" Then
                                ' The image number comes from the playback position. For example,
                                ' dqjd 45 and yysc 300 give Int(15*(45+15)/300) = 3, so
                                ' tempImg\3.jpg is used.
                                BackImgUrl = DirPath & "tempImg\" & Int(15 * (dqjd + 15) / yysc).ToString & ".jpg"
                            Else
                                ' 清词丽句 uses Word.zj as the image number. When that file exists,
                                ' Word.zj is advanced by one so the next change shows the next
                                ' image.
                                BackImgUrl = DirPath & "tempImg\" & Word.zj & ".jpg"
                            End If
                            If System.IO.File.Exists(BackImgUrl) = True Then
                                BackImgOkh = "ok"
                                If CxFs = "清词丽句" Then Word.zj = (CInt(Word.zj) + 1).ToString
                            Else
                                ' If the preferred file is missing, the first of tempImg\1.jpg to
                                ' 15.jpg that exists is used. In 清词丽句, Word.zj is then set to the
                                ' number after it.
                                For igx As Integer = 1 To 15
                                    BackImgUrl = DirPath & "tempImg\" & igx.ToString & ".jpg"
                                    If System.IO.File.Exists(BackImgUrl) = True Then
                                        BackImgOkh = "ok"
                                        If CxFs = "清词丽句" Then Word.zj = (igx + 1).ToString
                                        Exit For
                                    End If
                                Next
                                If CxFs = "清词丽句" Then
                                    If BackImgOkh <> "ok" Then
                                        BackImgUrl = DirPath & "tempImg\1.jpg"
                                        If System.IO.File.Exists(BackImgUrl) = True Then BackImgOkh = "ok"
                                    End If
                                End If
                            End If
                            ' When no file was found, the built-in resource wtbj is used, so
                            ' BackImg is never left empty by this step.
                            If BackImgOkh = "ok" Then
                                BackImg = GetImgForArray(BackImgUrl)
                            Else
                                BackImg = My.Resources.wtbj
                            End If
                            ' The image is rescaled to exactly xcW by xcH. The slide and split
                            ' transitions below move whole panel widths and heights and rely on
                            ' that size.
                            BackImg = New Bitmap(BackImg, xcW, xcH)

                            ' 清词丽句 always fades in. Other modes pick at random from cx, where
                            ' repeats weight the odds: of 19 entries, 原地不动 appears 4 times; 上下翻转,
                            ' 开门, 左右对接 and 站立 twice each; the rest once. 左右展开 and 淡入 are not in
                            ' the list.
                            If CxFs = "清词丽句" Then
                                BackMoveWay = BackMoveWayLb.淡入
                            Else
                                Randomize()
                                Dim cx() As Short = {BackMoveWayLb.原地不动, _
                                                     BackMoveWayLb.自左向右, _
                                                     BackMoveWayLb.自右向左, _
                                                     BackMoveWayLb.自上向下, _
                                                     BackMoveWayLb.自下向上, _
                                                     BackMoveWayLb.上下翻转, _
                                                     BackMoveWayLb.方形展开, _
                                                     BackMoveWayLb.开门, _
                                                     BackMoveWayLb.上下展开, _
                                                     BackMoveWayLb.左右对接, _
                                                     BackMoveWayLb.原地不动, _
                                                     BackMoveWayLb.上下对接, _
                                                     BackMoveWayLb.站立, _
                                                     BackMoveWayLb.开门, _
                                                     BackMoveWayLb.原地不动, _
                                                     BackMoveWayLb.左右对接, _
               BackMoveWayLb.站立, _
               BackMoveWayLb.原地不动, _
                                                     BackMoveWayLb.上下翻转}

                                ' Rnd() returns values from 0 up to but not including 1, so
                                ' Int(Rnd()*19) is always an index from 0 to 18.
                                Dim changr As Integer = CInt(Int(Rnd() * cx.Length))
                                BackMoveWay = cx(changr)
                                cx = Nothing
                            End If

                            ' Each effect's progress counters are reset here, and centred effects
                            ' put x0 and y0 at the panel's middle. 站立, 开门 and 原地不动 have no case,
                            ' so 站立 and 开门 start from whatever ForeImgDtx the previous effect
                            ' left.
                            Select Case BackMoveWay
                                Case BackMoveWayLb.自左向右 : ForeImgDtx = 0
                                Case BackMoveWayLb.自右向左 : ForeImgDtx = 0
                                Case BackMoveWayLb.自上向下 : Center_Img = 0
                                Case BackMoveWayLb.自下向上 : Center_Img = 0
                                Case BackMoveWayLb.淡入 : trbc = 3
                                Case BackMoveWayLb.方形展开 : x0 = xcW / 2 : ForeImgDtx = 0 : y0 = xcH / 2
                                Case BackMoveWayLb.左右展开 : x0 = xcW / 2 : ForeImgDtx = 0
                                Case BackMoveWayLb.上下展开 : Center_Img = 0 : y0 = xcH / 2
                                Case BackMoveWayLb.左右对接 : ForeImgDtx = 0 : x0 = xcW / 2
                                Case BackMoveWayLb.上下对接 : Center_Img = 0 : y0 = xcH / 2
                                Case BackMoveWayLb.上下翻转
                                    ' 上下翻转 prepares ForeImg0 as a copy of the new background
                                    ' turned 180 degrees; the flip case below turns it further.
                                    ForeImg0 = ModImg.RotateImage(BackImg.Clone, 180)
                                    ForeImgDtx = 0
                            End Select
                        End If
                    End If

                End If
                ' imgLock guards BackImg and the transition state while this pass composes them.
                ' Any code that replaces BackImg elsewhere has to take the same lock to avoid
                ' drawing a half-swapped image.
                SyncLock imgLock

                    ' BackDhzs > 1 marks a multi-frame background. The frame index grows by 0.7
                    ' per pass and restarts when its integer part passes BackDhzs-1. For example,
                    ' with 4 frames the shown frames are 0, 1, 2, 2, 3, then the index resets to
                    ' 0. No transition runs on this path and clickJs is not set.
                    If BackDhzs > 1 Then
                        BackImgDtx = BackImgDtx + 0.7

                        If Int(BackImgDtx) > BackDhzs - 1 Then
                            BackImgDtx = 0
                        End If
                        ' SelectActiveFrame changes BackImg's current frame in place. If this
                        ' fails, the exception is ignored and the pass has no background.
                        Try
                            Dim f As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(BackImg.FrameDimensionsList(0))
                            BackImg.SelectActiveFrame(f, Int(BackImgDtx))
                            ms_moveinfor.Graphics.DrawImage(BackImg, x00, y00, xcW, xcH)
                        Catch ex As Exception
                        End Try
                        ' For animated backgrounds, the cmwzImg overlay is drawn at (xMove, yMove)
                        ' only when BackMoveWay is 自左向右.
                        If BackMoveWay = BackMoveWayLb.自左向右 Then
                            If cmwzImg IsNot Nothing Then ms_moveinfor.Graphics.DrawImageUnscaled(cmwzImg, xMove, yMove)
                        End If
                    Else
                        Select Case BackMoveWay
                            ' 原地不动 shows the image unmoved. It sets clickJs, and so leads to a new
                            ' background, only in 音乐词展.
                            Case BackMoveWayLb.原地不动
                                ms_moveinfor.Graphics.DrawImage(BackImg, x00, y00, xcW, xcH)
                                If CxFs = "音乐词展" Then
                                    clickJs = 1
                                End If
                                If cmwzImg IsNot Nothing Then ms_moveinfor.Graphics.DrawImageUnscaled(cmwzImg, xMove, yMove)

                            ' The new image is drawn at ForeImgDtx-xcW and the old BackImg0 at
                            ' ForeImgDtx, both moving one pixel right per pass. For example, an
                            ' xcW of 450 takes 450 passes, over 22 seconds.
                            Case BackMoveWayLb.自左向右
                                If ForeImgDtx >= xcW Then
                                    ForeImgDtx = xcW
                                    clickJs = 1
                                    ' Once the slide ends, BackImg0 refers to the same bitmap as
                                    ' BackImg, so the next transition moves this image out.
                                    BackImg0 = BackImg
                                Else
                                    ForeImgDtx += 1
                                End If
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00 - (xcW - ForeImgDtx), y00)
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00 + ForeImgDtx, y00)

                            ' This mirrors 自左向右: the new image enters from the right edge while
                            ' the old one leaves to the left.
                            Case BackMoveWayLb.自右向左
                                If ForeImgDtx >= xcW Then
                                    ForeImgDtx = xcW
                                    clickJs = 1
                                    BackImg0 = BackImg
                                Else
                                    ForeImgDtx += 1
                                End If
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00 + xcW - ForeImgDtx, y00)
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00 - ForeImgDtx, y00)

                            ' Vertical slides use Center_Img as the offset, growing one pixel per
                            ' pass until it reaches xcH. Here the new image comes down from above
                            ' while the old one moves down and out.
                            Case BackMoveWayLb.自上向下
                                If Center_Img >= xcH Then
                                    Center_Img = xcH
                                    clickJs = 1
                                    BackImg0 = BackImg
                                Else
                                    Center_Img += 1
                                End If
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00 - xcH + Center_Img)
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00 + Center_Img)

                            ' This mirrors 自上向下: the new image rises from below while the old one
                            ' leaves through the top.
                            Case BackMoveWayLb.自下向上
                                If Center_Img >= xcH Then
                                    Center_Img = xcH
                                    clickJs = 1
                                    BackImg0 = BackImg
                                Else
                                    Center_Img += 1
                                End If
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00 + xcH - Center_Img)
                                ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00 - Center_Img)

                            ' The fade first draws the old background, then overlays BackImg with
                            ' alpha trbc. trbc starts at 3 and rises by 5, giving 51 blended
                            ' passes (3, 8, … 253) before it reaches 258 and the plain image is
                            ' drawn.
                            Case BackMoveWayLb.淡入
                                If trbc < 255 Then
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ForeImg0 = ModImg.DrawTransImage2(BackImg, Math.Abs(trbc))
                                    ms_moveinfor.Graphics.DrawImageUnscaled(ForeImg0, x00, y00)

                                    trbc = trbc + 5
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    ' In 清词丽句, the fade counts as finished only when CInt(Word.zj)
                                    ' > 1. Word.zj must hold an integer string here, because this
                                    ' CInt is not inside a Try.
                                    If CxFs = "清词丽句" Then
                                        If CInt(Word.zj) > 1 Then clickJs = 1
                                    Else
                                        clickJs = 1
                                    End If
                                    BackImg0 = BackImg
                                    ' Setting trbc to 256 keeps later passes in this branch, so
                                    ' the finished image is redrawn without blending.
                                    trbc = 256
                                End If

                            ' The new image is revealed from the centre (x0,y0). The half-width
                            ' ForeImgDtx grows one pixel per pass, and the half-height follows the
                            ' panel's aspect ratio. The source and destination rectangles are the
                            ' same, so the image is uncovered rather than scaled. For example,
                            ' with a 400x300 panel at ForeImgDtx 100, the middle 200x150 is
                            ' visible.
                            Case BackMoveWayLb.方形展开
                                If ForeImgDtx <= xcW / 2 Then
                                    ForeImgDtx = ForeImgDtx + 1
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    Center_Img = xcH / xcW * ForeImgDtx
                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
New Rectangle(x00 + x0 - ForeImgDtx, y00 + y0 - Center_Img, ForeImgDtx * 2, Center_Img * 2), _
New Rectangle(x0 - ForeImgDtx, y0 - Center_Img, ForeImgDtx * 2, Center_Img * 2), _
GraphicsUnit.Pixel)
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' 左右展开 reveals a full-height band growing both ways from x0, one pixel
                            ' per side per pass, until it is wider than the panel.
                            Case BackMoveWayLb.左右展开
                                If ForeImgDtx <= x0 Then
                                    ForeImgDtx = ForeImgDtx + 1
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00 + x0 - ForeImgDtx, y00, ForeImgDtx * 2, xcH), _
                                        New Rectangle(x0 - ForeImgDtx, 0, ForeImgDtx * 2, xcH), _
                                        GraphicsUnit.Pixel)
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' 上下展开 reveals a full-width band growing up and down from y0.
                            Case BackMoveWayLb.上下展开
                                If Center_Img <= y0 Then
                                    Center_Img = Center_Img + 1
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00, y00 + y0 - Center_Img, xcW, Center_Img * 2), _
                                        New Rectangle(0, y0 - Center_Img, xcW, Center_Img * 2), _
                                        GraphicsUnit.Pixel)

                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' The left half of the new image (source x 0 to x0) slides in from the
                            ' left edge and the right half from the right edge, one pixel per
                            ' pass. The halves meet when ForeImgDtx passes xcW/2.
                            Case BackMoveWayLb.左右对接
                                If ForeImgDtx <= xcW / 2 Then
                                    ForeImgDtx = ForeImgDtx + 1
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00 - x0 + ForeImgDtx, y00, x0, xcH), _
                                        New Rectangle(0, 0, x0, xcH), _
                                        GraphicsUnit.Pixel)

                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00 + xcW - ForeImgDtx, y00, x0, xcH), _
                                        New Rectangle(x0, 0, x0, xcH), _
                                        GraphicsUnit.Pixel)
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' The top and bottom halves slide in vertically in the same way and
                            ' meet at the middle when Center_Img passes xcH/2.
                            Case BackMoveWayLb.上下对接
                                If Center_Img <= xcH / 2 Then
                                    Center_Img = Center_Img + 1
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00, y00 - y0 + Center_Img, xcW, y0), _
                                        New Rectangle(0, 0, xcW, y0), _
                                        GraphicsUnit.Pixel)

                                    ms_moveinfor.Graphics.DrawImage(BackImg, _
                                        New Rectangle(x00, y00 + xcH - Center_Img, xcW, y0), _
                                        New Rectangle(0, y0, xcW, y0), _
                                        GraphicsUnit.Pixel)
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' DrawImage with three points places the image's top-left, top-right
                            ' and bottom-left corners. Here the top edge runs from (ForeImgDtx,
                            ' Center_Img) to (xcW+ForeImgDtx, Center_Img) and the bottom-left
                            ' corner is zeroPos, so the parallelogram collapses as ForeImgDtx
                            ' drops by 3 per pass. Starting after a horizontal slide (ForeImgDtx =
                            ' xcW), this takes about xcW/3 passes.
                            Case BackMoveWayLb.站立
                                If ForeImgDtx > 0 Then
                                    ForeImgDtx = ForeImgDtx - 3
                                    Center_Img = ForeImgDtx / xcW * xcH
                                    clickRgj = New PointF(ForeImgDtx, Center_Img)
                                    Dim farPos1 As New PointF((xcW + ForeImgDtx), Center_Img)


                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, New PointF() {(clickRgj), farPos1, zeroPos})
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' ForeImgDtx rises by 3 per pass up to xcW. The top-right corner
                            ' starts far above the panel and moves down to (xcW, 0), while
                            ' clickRgj and zeroPos pin the left corners. If ForeImgDtx already
                            ' holds xcW or more, the plain image appears at once.
                            Case BackMoveWayLb.开门
                                If ForeImgDtx < xcW Then
                                    ForeImgDtx = ForeImgDtx + 3
                                    Center_Img = -xcH + ForeImgDtx / xcW * xcH
                                    Dim next1 As PointF = New Point(ForeImgDtx, Center_Img)

                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    ms_moveinfor.Graphics.DrawImage(BackImg, New PointF() {(clickRgj), next1, zeroPos})

                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If
                            ' ForeImg0 was already turned 180 degrees, and is drawn turned a
                            ' further ForeImgDtx degrees, rising by 2 per pass. After 91 rotated
                            ' passes (ForeImgDtx 0 to 180) the plain new image replaces it.
                            Case BackMoveWayLb.上下翻转
                                If ForeImgDtx <= 180 Then
                                    ForeImgDtx = ForeImgDtx + 2

                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                                    Using flip As Bitmap = RotateImage(ForeImg0.Clone, ForeImgDtx) 'RotateImage已释放克隆
                                        ms_moveinfor.Graphics.DrawImageUnscaled(flip, x00, y00)
                                    End Using
                                Else
                                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg, x00, y00)
                                    clickJs = 1
                                    BackImg0 = BackImg
                                End If

                        End Select
                    End If
                End SyncLock
            Else
                ' Draw errors for the frozen background are ignored, for example when BackImg0 has
                ' not been assigned yet.
                Try
                    ms_moveinfor.Graphics.DrawImageUnscaled(BackImg0, x00, y00)
                Catch ex As Exception
                End Try
            End If

            ' With the particle lock off, any PartName other than PartWay.无 runs the
            ' moving-particle loop, and PartWay.无 runs the firework branch below.
            If PartLockYN = False Then
                If PartName <> PartWay.无 Then
                    Randomize()
                    Dim xPart As Integer
                    Try
                        ' Each particle is drawn and then moved by (Vx, Vy). The whole loop sits
                        ' in one Try, so an error on one particle skips the rest of the particles
                        ' for this pass.
                        For xPart = 0 To PartImgSz.Length - 1
                            ' Snow flakes in the lower half are redrawn with fading alpha 255 - (Y
                            ' - xcH/2)/(xcH/2)*255. For example, xcH 300 and Y 225 give 127.5,
                            ' which CShort rounds to 128.
                            If PartName = PartWay.snow Then
                                If PartImgSz(xPart).Y > xcH / 2 AndAlso PartImgSz(xPart).Y < xcH Then
                                    Dim shallowGray As Color = Color.FromArgb(CShort(255 - (PartImgSz(xPart).Y - xcH / 2) / (xcH / 2) * 255), 255, 255, 255)

                                    Dim grayTransparent() As Color = {shallowGray, Color.FromArgb(10, 200, 200, 200)}
                                    ' The faded flake is rebuilt into PartImgSz(1).img for every
                                    ' such flake, so slot 1's own image is replaced; flakes in the
                                    ' upper half draw slot 0's image.
                                    PartImgSz(1).img = DrawGradualImage(15, 15, grayTransparent)
                                    ms_moveinfor.Graphics.DrawImage(PartImgSz(1).img, PartImgSz(xPart).X, PartImgSz(xPart).Y)
                                Else
                                    Try
                                        ms_moveinfor.Graphics.DrawImage(PartImgSz(0).img, PartImgSz(xPart).X, PartImgSz(xPart).Y)
                                    Catch ex As Exception
                                    End Try
                                End If
                            Else
                                Try
                                    ms_moveinfor.Graphics.DrawImageUnscaled(PartImgSz(xPart).img, PartImgSz(xPart).X, PartImgSz(xPart).Y)
                                Catch ex As Exception
                                End Try
                            End If

                            ' If PartLockYN is set while this loop runs, moving stops and
                            ' everything else in the pass is skipped; the frame is rendered at
                            ' once.
                            If PartLockYN = True Then GoTo renderFrame

                            PartImgSz(xPart).X += PartImgSz(xPart).Vx

                            ' Snow flakes sway sideways by reversing Vx whenever X leaves the
                            ' range from their own DltL to DltR.
                            If PartName = PartWay.snow AndAlso PartName <> PartWay.lover Then
                                If PartImgSz(xPart).X > PartImgSz(xPart).DltR OrElse PartImgSz(xPart).X < PartImgSz(xPart).DltL Then
                                    PartImgSz(xPart).Vx = -PartImgSz(xPart).Vx
                                End If
                            End If

                            ' A falling particle that passes the bottom respawns just above the
                            ' top at a random x. Rain gets Vy from 20 to 40 with Vx 2, and leaves
                            ' or flowers get Vy from 2 to 12 with Vx 3. Any other kind gets a
                            ' random sideways speed and new sway bounds within 40 pixels of its
                            ' new x.
                            If PartImgSz(xPart).Vy > 0 Then
                                PartImgSz(xPart).Y += PartImgSz(xPart).Vy
                                If PartImgSz(xPart).Y > y00 + xcH Then
                                    If PartName = PartWay.rain Then '下雨
                                        PartImgSz(xPart).X = x00 + Rnd() * xcW
                                        PartImgSz(xPart).Y = y00 - Rnd() * 20
                                        PartImgSz(xPart).Vx = 2
                                        PartImgSz(xPart).Vy = Rnd() * 20 + 20
                                    ElseIf PartName = PartWay.leaf OrElse PartName = PartWay.flower Then '树叶 飘花
                                        PartImgSz(xPart).X = x00 + Rnd() * xcW
                                        PartImgSz(xPart).Y = y00 - Rnd() * 10
                                        PartImgSz(xPart).Vx = 3
                                        PartImgSz(xPart).Vy = Rnd() * 10 + 2
                                    Else '万物
                                        PartImgSz(xPart).X = x00 + Rnd() * xcW
                                        PartImgSz(xPart).Y = y00 - 10
                                        ' Math.Sign(Rnd() - 0.3) is +1 for draws above 0.3, so
                                        ' about 70% of respawned particles drift right and the
                                        ' rest drift left.
                                        PartImgSz(xPart).Vx = 2 * Rnd() * Math.Sign(Rnd() - 0.3)
                                        PartImgSz(xPart).Vy = Rnd() * 8 + 2

                                        PartImgSz(xPart).DltR = PartImgSz(xPart).X + Rnd() * 40
                                        PartImgSz(xPart).DltL = PartImgSz(xPart).X - Rnd() * 40
                                    End If
                                End If
                            ElseIf PartImgSz(xPart).Vy = 0 Then
                                ' A particle with Vy = 0 moves only sideways, and wraps from past
                                ' the right edge back to the left edge at a random row.
                                If PartImgSz(xPart).X > x00 + xcW Then
                                    PartImgSz(xPart).X = x00
                                    PartImgSz(xPart).Y = y00 + Int(Rnd() * xcH)
                                End If
                            Else
                                ' A particle with negative Vy rises. Once it passes the top, it
                                ' respawns at the bottom edge with a new upward speed from 2 to 6
                                ' and new sway bounds.
                                PartImgSz(xPart).Y += PartImgSz(xPart).Vy
                                If PartImgSz(xPart).Y < y00 Then
                                    PartImgSz(xPart).X = x00 + Rnd() * xcW
                                    PartImgSz(xPart).Y = y00 + xcH
                                    PartImgSz(xPart).Vx = Rnd() * 2 * Math.Sign(Rnd() - 0.3)
                                    PartImgSz(xPart).Vy = -(Rnd() * 4 + 2)

                                    PartImgSz(xPart).DltR = PartImgSz(xPart).X + Rnd() * 40
                                    PartImgSz(xPart).DltL = PartImgSz(xPart).X - Rnd() * 40
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Else
                    ' The firework keeps its state in slot 0: Vx is the burst radius, growing by 2
                    ' per pass, and DltL and DltR are the centre.
                    Randomize()
                    PartImgSz(0).Vx += 2
                    PartImgSz(0).Vy += 3
                    ' When slot 1 has no image, every particle draws slot 0's star, faded to alpha
                    ' 255-Vx; otherwise each particle fades its own image.
                    If PartImgSz(1).img Is Nothing Then
                        PartImgSz(0).img = ModImg.DrawTransImage2(PartImgSz(0).img, 255 - PartImgSz(0).Vx)
                    End If
                    For xPart As Integer = 0 To PartImgSz.Length - 1
                        ' Particle i sits on the circle at i*360/(n-1) degrees, so with n
                        ' particles the first and last both land at 0 degrees.
                        PartImgSz(xPart).X = PartImgSz(0).DltL + PartImgSz(0).Vx * Math.Cos((xPart * 360) / (PartImgSz.Length - 1) * Math.PI / 180)
                        PartImgSz(xPart).Y = PartImgSz(0).DltR + PartImgSz(0).Vx * Math.Sin((xPart * 360) / (PartImgSz.Length - 1) * Math.PI / 180)
                        If PartImgSz(1).img Is Nothing Then
                            ms_moveinfor.Graphics.DrawImageUnscaled(PartImgSz(0).img, PartImgSz(xPart).X, PartImgSz(xPart).Y)
                        Else
                            PartImgSz(xPart).img = ModImg.DrawTransImage2(PartImgSz(xPart).img, 255 - PartImgSz(0).Vx)
                            ms_moveinfor.Graphics.DrawImageUnscaled(PartImgSz(xPart).img, PartImgSz(xPart).X, PartImgSz(xPart).Y)
                        End If
                    Next
                    ' At radius 250, after 125 passes, a new burst starts at radius 0. When
                    ' particles share slot 0, one of four star images is picked at random. The
                    ' explosion sound plays only if its wav file exists.
                    If PartImgSz(0).Vx >= 250 Then
                        PartImgSz(0).Vx = 0
                        PartImgSz(0).Vy = 7
                        ' Int(Rnd()*(xcW-20)+10) ranges from 10 to xcW-11, keeping the centre at
                        ' least 10 pixels inside the panel; DltR does the same for the height.
                        PartImgSz(0).DltL = Int(Rnd() * (xcW - 20) + 10)
                        PartImgSz(0).DltR = Int(Rnd() * (xcH - 20) + 10)
                        Dim xby As Integer = Int(Rnd() * 4)
                        If PartImgSz(1).img Is Nothing Then
                            Select Case xby

                                Case 0 : PartImgSz(0).img = My.Resources.红星
                                Case 1 : PartImgSz(0).img = My.Resources.黄星
                                Case 2 : PartImgSz(0).img = My.Resources.绿星
                                Case 3 : PartImgSz(0).img = My.Resources.青星
                            End Select
                        End If

                        Dim soundyh As String = DirPath + "sound\焰火爆炸.wav"
                        If System.IO.File.Exists(soundyh) = True Then
                            ' Load reads the wav synchronously, and Play then starts it
                            ' asynchronously, so the loop does not wait for the sound to finish.
                            Dim Playsound As New System.Media.SoundPlayer()
                            Playsound.SoundLocation = soundyh '设置名称 
                            Playsound.Load()     '加载声音 
                            Playsound.Play()    '播放声音 
                        End If
                    End If
                End If

            ElseIf CxFs = "五词魔方" AndAlso PartLockYN = True Then
                ' With particles locked in 五词魔方, the ForeImg0 cursor advances 0.4 frames per pass.
                ' It wraps once CInt gives more than 8, so ForeImg0 needs at least nine frames. fw
                ' counts from 0 to 79 alongside.
                ForeFrameDtx = ForeFrameDtx + 0.4
                If CInt(ForeFrameDtx) > 8 Then ForeFrameDtx = 0
                Dim objFrameDimension As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(ForeImg0.FrameDimensionsList(0))
                ForeImg0.SelectActiveFrame(objFrameDimension, CInt(ForeFrameDtx))
                ms_moveinfor.Graphics.DrawImage(ForeImg0, CInt(60 + (4 * mfR - 32) / 2), 0, 50, 50)
                fw += 1
                If fw >= 80 Then fw = 0
            End If

            ' Once CyjlStr is "downok" and qqjbl is 1, DownMusicForeImg starts on a new thread.
            ' CyjlStr becomes "downstart" and qqjbl returns to 0, so only one thread starts per
            ' request. ForeLockYN hides the old foreground meanwhile.
            If CxFs = "音乐词展" Then
                If CyjlStr = "downok" AndAlso qqjbl = 1 Then
                    ForeLockYN = True : CyjlStr = "downstart"
                    Dim downimg As Threading.Thread = New Threading.Thread(AddressOf DownMusicForeImg)
                    downimg.Start()
                    ypjd = 0 : qqjbl = 0
                End If
            ElseIf CxFs = "清词丽句" Then
                ' In 清词丽句, ForeLockYN is set before the loader thread starts, so the foreground
                ' draw below is skipped from this pass on.
                If qqjbl = 1 Then
                    ForeLockYN = True
                    Dim downimg As Threading.Thread = New Threading.Thread(AddressOf DownMusicForeImg)
                    downimg.Start()
                End If
            End If


            ' The foreground is drawn only when it exists and is not locked. ForeMoveWay moves it
            ' one pixel per pass, except 缓降, which moves it ten.
            If ForeImg IsNot Nothing AndAlso ForeLockYN = False Then

                Select Case ForeMoveWay

                    ' When the image passes the right edge, 清词丽句 raises qqjbl to ask for the next
                    ' foreground and jumps to lsdty, skipping frame stepping, the foreground draw
                    ' and the lyrics. Other modes restart it fw pixels left of the panel.
                    Case BackMoveWayLb.自左向右
                        fx += 1
                        If fx > x00 + xcW Then

                            If CxFs = "清词丽句" Then
                                qqjbl = 1
                                GoTo lsdty
                            Else
                                fx = x00 - fw
                            End If
                        End If
                    ' In 音乐词展 the image is not wrapped: yxjf becomes 1 once both the image width
                    ' and Word.size.Width have left the left edge. Other modes wrap it to the
                    ' right edge and set qqjbl.
                    Case BackMoveWayLb.自右向左
                        fx -= 1
                        If CxFs = "音乐词展" Then
                            If fx < -ForeImg.Width - Word.size.Width Then yxjf = 1
                        Else
                            If fx < x00 - fw Then
                                fx = x00 + xcW
                                qqjbl = 1
                            End If
                        End If
                    ' Vertical drift wraps at the panel's edges, using the image height fh so the
                    ' image fully leaves before reappearing.
                    Case BackMoveWayLb.自上向下
                        fy += 1
                        If fy > y00 + xcH Then
                            fy = y00 - fh

                        End If
                    Case BackMoveWayLb.自下向上
                        fy -= 1
                        If fy < y00 - fh Then fy = y00 + xcH
                    ' 缓入 rises until it rests at fy0, where ypjd counts passes. After more than 20
                    ' passes it slides right one pixel per pass, and past the right edge qqjbl
                    ' asks for the next foreground.
                    Case BackMoveWayLb.缓入
                        fy -= 1

                        If fy < fy0 Then
                            fy = fy0
                            ypjd += 1

                            If ypjd > 20 Then
                                fx += 1

                            End If
                        End If

                        If fx > x00 + xcW Then
                            qqjbl = 1
                        End If
                    ' 缓降 falls 10 pixels per pass and stops at fy0.
                    Case BackMoveWayLb.缓降
                        fy += 10
                        If fy > fy0 Then fy = fy0
                    Case BackMoveWayLb.原地不动


                End Select

                ' The frame step grows with the frame count, from 0.2 for up to 3 frames to 0.8
                ' above 20, so longer animations advance more frames per pass.
                If ForeDhzs > 1 Then

                    If ForeDhzs <= 3 Then
                        ForeFrameDtx = ForeFrameDtx + 0.2
                    ElseIf ForeDhzs <= 6 Then
                        ForeFrameDtx = ForeFrameDtx + 0.3
                    ElseIf ForeDhzs <= 9 Then
                        ForeFrameDtx = ForeFrameDtx + 0.4
                    ElseIf ForeDhzs <= 12 Then
                        ForeFrameDtx = ForeFrameDtx + 0.5
                    ElseIf ForeDhzs <= 15 Then
                        ForeFrameDtx = ForeFrameDtx + 0.6
                    ElseIf ForeDhzs <= 20 Then
                        ForeFrameDtx = ForeFrameDtx + 0.7
                    Else
                        ForeFrameDtx = ForeFrameDtx + 0.8
                    End If


                    ' CInt rounds, so with 4 frames and a step of 0.3 the reset comes at 3.6, the
                    ' first value that rounds to 4, and frames 0 to 3 are all shown.
                    If CInt(ForeFrameDtx) > ForeDhzs - 1 Then
                        ForeFrameDtx = 0
                    End If
                    Dim objFrameDimension As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                    ForeImg.SelectActiveFrame(objFrameDimension, CInt(ForeFrameDtx))
                End If

                ' 五词魔方 stretches the foreground across the full width along the bottom edge and
                ' ignores fx and fy, which that mode uses for its letter wobble.
                If CxFs = "五词魔方" Then
                    ms_moveinfor.Graphics.DrawImage(ForeImg, 0, xcH - fh, xcW, fh)
                Else
                    ms_moveinfor.Graphics.DrawImage(ForeImg, fx, fy, fw, fh)
                End If

            End If

            ' The lyric LrcGch is drawn into a strip 30 pixels high in three layers: five shadow
            ' copies toward the lower right, a dark outline in eight directions, then green text.
            ' A yellow-to-red copy is placed over the part given by gcxsjd. The strip is drawn at
            ' y00+335.
            If CxFs = "音乐词展" Then
                If Not LrcGch = Nothing Then
                    Dim lrcimg As Image = New Bitmap(xcW, 30)
                    Dim hgfont As New Font("幼圆", 20, FontStyle.Regular, GraphicsUnit.Pixel)
                    Using il As Graphics = Graphics.FromImage(lrcimg)
                        il.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        il.CompositingMode = Drawing2D.CompositingMode.SourceOver
                        il.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                        x = 0 : y = 5
                        For i As Integer = 1 To 5
                            ' Shadow alpha falls as the offset grows: i = 1 uses 72 to 80 and i =
                            ' 5 uses 0, so farther copies are fainter.
                            Using sdb As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 18 * i, 0, 0, 0), Color.FromArgb(100 - i * 20, 0, 0, 0))
                                il.DrawString(LrcGch, hgfont, sdb, x + i, y + i)
                            End Using
                        Next
                        For i As Integer = 1 To 3
                            ' Outline alpha is 60, 30 and then 0 for offsets 1 to 3.
                            Using sdb As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 30 * i, 0, 0, 0), Color.FromArgb(90 - 30 * i, 0, 0, 0))
                                il.DrawString(LrcGch, hgfont, sdb, x - i, y)
                                il.DrawString(LrcGch, hgfont, sdb, x - i, y - i)
                                il.DrawString(LrcGch, hgfont, sdb, x + 0, y - i)
                                il.DrawString(LrcGch, hgfont, sdb, x + i, y - i)
                                il.DrawString(LrcGch, hgfont, sdb, x + i, y + 0)
                                il.DrawString(LrcGch, hgfont, sdb, x + i, y + i)
                                il.DrawString(LrcGch, hgfont, sdb, x + 0, y + i)
                                il.DrawString(LrcGch, hgfont, sdb, x - i, y + i)
                            End Using

                        Next
                        Using sdb As New Drawing2D.LinearGradientBrush(New Point(x, y), New Point(x, y + hgfont.Height), Color.YellowGreen, Color.DarkGreen)
                            il.DrawString(LrcGch, hgfont, sdb, x, y)
                        End Using

                        Dim lrcJdImg As Image = New Bitmap(xcW, 30)
                        Using im As Graphics = Graphics.FromImage(lrcJdImg)
                            im.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                            im.CompositingMode = Drawing2D.CompositingMode.SourceOver
                            im.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

                            Using sdb As New Drawing2D.LinearGradientBrush(New Point(x, y), New Point(x, y + hgfont.Height), Color.LightYellow, Color.Red)
                                im.DrawString(LrcGch, hgfont, sdb, x, y)
                            End Using
                        End Using

                        ' The highlight copies only the first Word.size.Width*gcxsjd pixels,
                        ' unscaled. For example, a width of 300 and gcxsjd 0.4 colour the first
                        ' 120 pixels.
                        il.DrawImage(lrcJdImg, New Rectangle(x, y, Word.size.Width * gcxsjd, 30), New Rectangle(x, y, Word.size.Width * gcxsjd, 30), GraphicsUnit.Pixel)
                        lrcJdImg.Dispose()
                    End Using
                    ms_moveinfor.Graphics.DrawImageUnscaled(lrcimg, x00 + 10, y00 + 335)
                    lrcimg.Dispose() : hgfont.Dispose()
                End If
            End If


' The text layer starts here. It is reached in normal order or by the 音乐词展 and 清词丽句 jumps above,
' and is skipped entirely while TextLockYN is True.
lsdty:
            If TextLockYN = False Then

                ' Each character of Word.zj sits 20 pixels after the one before it, starting at x
                ' 11. Its y follows 40 + 30*sin(xcgd + 25*i) in degrees, and xcgd advances 5
                ' degrees per pass, so a wave runs along the word. For example, character 0 at
                ' xcgd 90 sits at y 70.
                If CxFs = "音乐词展" Then
                    Dim i_hxjf As Integer
                    xcgd = xcgd + 5
                    If xcgd > 360 Then xcgd = 0


                    For i_hxjf = 0 To Word.zj.Length - 1
                        x = 11 + i_hxjf * 20
                        y = 40 + 30 * Math.Sin(((xcgd + i_hxjf * 25) * Math.PI) / 180)

                        ms_moveinfor.Graphics.DrawString(Word.zj(i_hxjf), fontByhz, Brushes.White, x, y)
                        ms_moveinfor.Graphics.DrawString(Word.zj(i_hxjf), fontByhz, Brushes.Blue, x - 1, y - 1)
                    Next
                ElseIf CxFs = "图片词展" Then
                    ' 图片词展 draws ForeImg0 straight onto the form's own surface, not into the
                    ' buffer, so it is not part of the rendered panel frame.
                    Dim PicFx As Graphics = MeNet.CreateGraphics()
                    If ForeImg0 IsNot Nothing Then PicFx.DrawImageUnscaled(ForeImg0, 0, 0)
                    PicFx.Dispose()

                ElseIf CxFs = "名句配对" Then
                    ' 名句配对 draws its next-sentence and next-group buttons in the two top corners
                    ' on every pass.
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, 2, 2, 60, 30)
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, xcW - 64, 2, 60, 30)

                    ms_moveinfor.Graphics.DrawString("下一句", New Font("宋体", 11), Brushes.Black, 4, 9)
                    ms_moveinfor.Graphics.DrawString("下一组", New Font("宋体", 11), Brushes.Black, xcW - 57, 9)

                    ' While ForeLockYN is True, sentence MjpdNo is shown numbered from 1.
                    ' WordToLine breaks it into lines, and it is centred in a translucent box 20
                    ' pixels wider than the measured text.
                    If ForeLockYN = True Then
                        ' This y0 is a block-local Short that hides the y0 used by the
                        ' transitions, so that value is not changed here.
                        Dim fd0 As Short = 0, y0 As Short = 0
                        upText = (1 + MjpdNo).ToString & "." & jlMj(MjpdNo, 0)
                        upText = WordToLine(upText, fd0, y0)

                        Dim zttp As SizeF = GetWordSize(upText, New Font("隶书", 22, FontStyle.Bold))
                        rect4 = New Rectangle((xcW - zttp.Width - 20) / 2, 40, zttp.Width + 20, zttp.Height + 20)
                        ms_moveinfor.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 0, 0, 100)), rect4)

                        format.Alignment = StringAlignment.Center
                        rect4 = New Rectangle(rect4.X + 1, rect4.Y + 10, zttp.Width + 20, zttp.Height)

                        ms_moveinfor.Graphics.DrawString(upText, New Font("隶书", 22, FontStyle.Bold), New SolidBrush(Color.Yellow), rect4, format)

                        ' Ten tiles are drawn at ylWz positions. Each shows the first character of
                        ' the jlMj row named by ylWz(fjx, 2), with a light copy one pixel off the
                        ' black one.
                        For fjx As Integer = 0 To 9
                            ms_moveinfor.Graphics.DrawImage(My.Resources.word1, ylWz(fjx, 0), ylWz(fjx, 1), 45, 45)
                            ms_moveinfor.Graphics.DrawString(Mid(jlMj(ylWz(fjx, 2), 1), 1, 1), New Font("隶书", 21, FontStyle.Bold), New SolidBrush(Color.FromArgb(150, 255, 255, 255)), ylWz(fjx, 0) + 4, ylWz(fjx, 1) + 6)
                            ms_moveinfor.Graphics.DrawString(Mid(jlMj(ylWz(fjx, 2), 1), 1, 1), New Font("隶书", 21, FontStyle.Bold), Brushes.Black, ylWz(fjx, 0) + 3, ylWz(fjx, 1) + 5)
                        Next
                    End If


                ElseIf CxFs = "五词魔方" Then
                    ' Four translucent red bars frame the grid, with sizes that follow mfR; pxzd
                    ' moves the frame 15 pixels down.
                    Dim pxzd As Short = 15

                    ms_moveinfor.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 0, 0)), New Rectangle(116, 31 + pxzd, 24 + 4 * mfR, 10))
                    ms_moveinfor.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 0, 0)), New Rectangle(116, 46 + pxzd + 4 * mfR, 24 + 4 * mfR, 10))

                    ms_moveinfor.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 0, 0)), New Rectangle(116, 41 + pxzd, 20, 6 + 4 * mfR))
                    ms_moveinfor.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 255, 0, 0)), New Rectangle(120 + 4 * mfR, 41 + pxzd, 20, 6 + 4 * mfR))

                    ' While particles run, fx cycles from 0 to 9 and fy = 5*sin(36*fx degrees),
                    ' giving a full wobble of up to 5 pixels every 10 passes.
                    If PartLockYN = False Then
                        fx += 1
                        If fx >= 10 Then fx = 0
                        fy = 5 * Math.Sin(fx * 36 * Math.PI / 180)
                    End If

                    ' Cell fjx sits at column fjx Mod 4 and row fjx \ 4. For example, fjx 6 gives
                    ' column 2, row 1 and a corner at (199, 92). Cells with an empty
                    ' WordInfor(fjx, 2) colour are skipped. White top and left edges and black
                    ' bottom and right edges make each cell look raised.
                    For fjx As Integer = 0 To 15

                        If Not WordInfor(fjx, 2) = Nothing Then
                            If WordInfor(fjx, 3) = "h" Then
                                solid_zy = New SolidBrush(ColorStringToColor(WordInfor(fjx, 2), True))
                            Else
                                solid_zy = New SolidBrush(ColorStringToColor(WordInfor(fjx, 2), False))
                            End If
                            ms_moveinfor.Graphics.FillRectangle(solid_zy, New Rectangle(125 + (fjx Mod 4) * Sel_Ys + 1, 55 + (fjx \ 4) * Sel_Ys + 1, mfR, mfR))

                            baibig.Color = Color.White
                            ms_moveinfor.Graphics.DrawLine(baibig, New Point(125 + (fjx Mod 4) * Sel_Ys, 55 + (fjx \ 4) * Sel_Ys), New Point(125 + (fjx Mod 4) * Sel_Ys + mfR, 55 + (fjx \ 4) * Sel_Ys))
                            ms_moveinfor.Graphics.DrawLine(baibig, New Point(125 + (fjx Mod 4) * Sel_Ys, 55 + (fjx \ 4) * Sel_Ys), New Point(125 + (fjx Mod 4) * Sel_Ys, 55 + (fjx \ 4) * Sel_Ys + mfR))

                            baibig.Color = Color.Black
                            ms_moveinfor.Graphics.DrawLine(baibig, New Point(125 + (fjx Mod 4) * Sel_Ys + mfR, 55 + (fjx \ 4) * Sel_Ys), New Point(125 + (fjx Mod 4) * Sel_Ys + mfR, 55 + (fjx \ 4) * Sel_Ys + mfR))
                            ms_moveinfor.Graphics.DrawLine(baibig, New Point(125 + (fjx Mod 4) * Sel_Ys, 55 + (fjx \ 4) * Sel_Ys + mfR), New Point(125 + (fjx Mod 4) * Sel_Ys + mfR, 55 + (fjx \ 4) * Sel_Ys + mfR))

                            ' With particles locked, letters are drawn steady. Otherwise they
                            ' wobble sideways by fy and drop one pixel per row. Letter spacing
                            ' uses mfR rather than Sel_Ys.
                            If PartLockYN = True Then
                                ms_moveinfor.Graphics.DrawString(WordInfor(fjx, 0), fontBigby, Brushes.White, 123 + (fjx Mod 4) * mfR + 7, 53 + (fjx \ 4) * mfR + 11)
                                ms_moveinfor.Graphics.DrawString(WordInfor(fjx, 0), fontBigby, Brushes.Black, 123 + (fjx Mod 4) * mfR + 5, 53 + (fjx \ 4) * mfR + 9)
                            Else
                                ms_moveinfor.Graphics.DrawString(WordInfor(fjx, 0), fontBigby, Brushes.White, 125 + (fjx Mod 4) * mfR + 5 + fy, 55 + (fjx \ 4) * mfR + 4 + fjx \ 4)
                                ms_moveinfor.Graphics.DrawString(WordInfor(fjx, 0), fontBigby, Brushes.Black, 125 + (fjx Mod 4) * mfR + 7 + fy, 55 + (fjx \ 4) * mfR + 6 + fjx \ 4)
                            End If

                        End If
                    Next


                    ' The 重来 and 求助 buttons sit side by side at the top left.
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, 1, 1, 40, 30)
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, 42, 1, 40, 30)

                    ms_moveinfor.Graphics.DrawString("重来", fontT1mx, Brushes.Black, 3, 8)
                    ms_moveinfor.Graphics.DrawString("求助", fontT1mx, Brushes.Black, 43, 8)

                ElseIf CxFs = "衔尾相随" Then
                    ' The 衔尾相随 buttons are 重来 at the top left and 查看 at the top right.
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, 1, 1, 45, 30)
                    ms_moveinfor.Graphics.DrawImage(My.Resources.start, xcW - 51, 1, 45, 30)

                    ms_moveinfor.Graphics.DrawString("重来", fontT1mx, Brushes.Black, 3, 8)
                    ms_moveinfor.Graphics.DrawString("查看", fontT1mx, Brushes.Black, xcW - 46, 8)


                    ' The 15 tiles lie on an ellipse 300 wide and 250 tall, centred at (xcW/2,
                    ' 150), 24 degrees apart, which makes a full circle.
                    rect4 = New Rectangle(75, 30, 300, 250)
                    clickRgj = New Point(xcW / 2, 150)

                    xcgd = xcgd + 0.04
                    If xcgd > 360 Then xcgd = 0

                    ' When clickJs is 888, xcgd is added to the tile index before multiplying by
                    ' 24, so the ring turns 0.96 degrees per pass. Each tile's top-left corner
                    ' goes into ylWz, and this loop overwrites xMove and yMove, which the cmwzImg
                    ' overlay and the 清词丽句 scroll also use.
                    For i_hxjf As Integer = 0 To 14

                        If clickJs = 888 Then
                            Ai = (-24 * (i_hxjf + xcgd) * Math.PI / 180)
                        Else
                            Ai = (-24 * i_hxjf * Math.PI / 180)
                        End If
                        xMove = rect4.Width / 2 * Math.Cos(Ai)
                        yMove = rect4.Height / 2 * Math.Sin(Ai)

                        ylWz(i_hxjf, 0) = xMove - 25 + clickRgj.X
                        ylWz(i_hxjf, 1) = yMove - 25 + clickRgj.Y

                        ' jlMj(i, 2) must be numeric for CDbl. At 1 or more, every tile gets word2
                        ' when MjpdNo is 1, and otherwise every third tile gets word1; below 1,
                        ' the tile gets word1.
                        If CDbl(jlMj(i_hxjf, 2)) >= 1 Then
                            If MjpdNo = 1 Then
                                ms_moveinfor.Graphics.DrawImage(My.Resources.word2, ylWz(i_hxjf, 0), ylWz(i_hxjf, 1), 45, 45)
                            Else
                                If i_hxjf Mod 3 = 0 Then
                                    ms_moveinfor.Graphics.DrawImage(My.Resources.word1, ylWz(i_hxjf, 0), ylWz(i_hxjf, 1), 45, 45)
                                Else
                                    ms_moveinfor.Graphics.DrawImage(My.Resources.word2, ylWz(i_hxjf, 0), ylWz(i_hxjf, 1), 45, 45)
                                End If
                            End If
                        Else
                            ms_moveinfor.Graphics.DrawImage(My.Resources.word1, ylWz(i_hxjf, 0), ylWz(i_hxjf, 1), 45, 45)
                        End If

                        ms_moveinfor.Graphics.DrawString(jlMj(i_hxjf, 0), fontBigby, New SolidBrush(Color.FromArgb(150, 255, 255, 255)), ylWz(i_hxjf, 0) + 7, ylWz(i_hxjf, 1) + 9)
                        ms_moveinfor.Graphics.DrawString(jlMj(i_hxjf, 0), fontBigby, Brushes.Black, ylWz(i_hxjf, 0) + 6, ylWz(i_hxjf, 1) + 8)
                    Next


                ElseIf CxFs = "清词丽句" Then
                    ' Word.cy scrolls up one pixel per pass unless xMove holds 123456, which holds
                    ' it still. The mouse-leave handler sets xMove to 0 in this mode, which lets
                    ' it scroll. Once the text has risen more than its height minus 50 above the
                    ' top, it restarts at y 200.
                    If xMove = 123456 Then
                        yMove = yMove
                    Else
                        yMove = yMove - 1
                    End If
                    If yMove < -Word.cyheight + 50 Then yMove = 200

                    rect4 = New Rectangle(30, yMove, xcW - 60, Word.cyheight)
                    format.Alignment = StringAlignment.Center

                    ' (start, white); (middle, yellow); (end, white) 
                    Dim accentBlend As New Drawing2D.ColorBlend(3)
                    ' The three stops make each line white at top and bottom and yellow in the
                    ' middle.
                    accentBlend.Colors = {Color.White, Color.Yellow, Color.White}
                    accentBlend.Positions = {0.0F, 0.5F, 1.0F}

                    ' The brush spans one fontCy height from y 0 and tiles beyond it, so the
                    ' white-yellow-white band repeats for each line of the scrolling text.
                    gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, fontCy.Height), Color.White, Color.Yellow)
                    gradientBrush.InterpolationColors = accentBlend
                    ms_moveinfor.Graphics.DrawString(Word.cy, fontCy, gradientBrush, rect4, format)
                    ' A fixed caption is drawn near the bottom right, at x 340 and 30 pixels above
                    ' the bottom edge.
                    ms_moveinfor.Graphics.DrawString("诗词小站QQ100000001", New Font("宋体", 12), Brushes.White, 340, xcH - 30)

                Else
                    ' The remaining modes draw text only when Word.cy has content, and always
                    ' align it to the left.
                    If Not Word.cy = Nothing Then
                        format.Alignment = StringAlignment.Near

                        ' When WordInfor's second dimension has length 2, 英语 shows just Word.cm
                        ' and Word.cy. Otherwise it draws either the one-word layout or the split
                        ' layout below.
                        If CxFs = "英语" Then

                            If WordInfor.GetLength(1) = 2 Then
                                rect4 = New Rectangle(150, 100, 200, 200)
                                ms_moveinfor.Graphics.DrawString(Word.cm & vbNewLine & Word.cy, fontC, Brushes.White, rect4, format)
                            Else
                                Dim jlbz As String = Nothing
                                ' When Word.cm has no "+", Word.cm, Word.py (with "|" removed),
                                ' Word.cy and, after a blank line, Word.zj are stacked. The header
                                ' band is sized from the measured text plus 30.
                                If InStr(Word.cm, "+") = 0 Then
                                    If Word.py = Nothing Then
                                        jlbz = Word.cm & vbNewLine & Word.cy
                                    Else
                                        If InStr(Word.py, "|") > 0 Then Word.py = Word.py.Replace("|", "")
                                        jlbz = Word.cm & vbNewLine & Word.py & vbNewLine & Word.cy
                                    End If
                                    If Not Word.zj = Nothing Then jlbz = jlbz & vbNewLine & vbNewLine & Word.zj

                                    fontZjbd = New Font("Times New Roman", 18, FontStyle.Bold)
                                    Dim x0 As Integer = 20, y0 As Integer = 10
                                    Dim width0 As Integer = xcW - 40
                                    Dim zttp As SizeF = GetWordSize(jlbz, fontZjbd)
                                    rect4 = New Rectangle(x0, y0, width0, zttp.Height + 30)
                                    rect.Height = rect4.Height

                                    gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(150, Color.Blue), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                                    ms_moveinfor.Graphics.FillRectangle(gradientBrush, rect)
                                    ms_moveinfor.Graphics.DrawString(jlbz, fontC, Brushes.White, rect4, format)
                                Else
                                    ' The header height counts 20-pixel lines: 4 plus the number
                                    ' of parts plus 6 with a note, or plus 2 without. For example,
                                    ' 3 parts with Word.zj give (4+3+6)*20 = 260.
                                    Dim cmzz() As String = Word.cm.Split("+")
                                    If Not Word.zj = Nothing Then
                                        rect.Height = (4 + cmzz.Length + 6) * 20
                                    Else
                                        rect.Height = (4 + cmzz.Length + 2) * 20
                                    End If
                                    gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(150, Color.Blue), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                                    ms_moveinfor.Graphics.FillRectangle(gradientBrush, rect)

                                    fontZjbd = New Font("Times New Roman", 25, FontStyle.Bold)
                                    Dim size_x As SizeF
                                    ' Part 0 starts at x 20. Each later part starts at the
                                    ' measured width of all earlier parts plus a space, so the
                                    ' parts read as one word in changing colours.
                                    For i As Integer = 0 To cmzz.Length - 1
                                        If i = 0 Then
                                            size_x.Width = 20
                                        Else
                                            jlbz = Nothing
                                            For i0 As Integer = 0 To i - 1
                                                jlbz += cmzz(i0)
                                            Next
                                            size_x.Width = GetStrLeng(jlbz & " ", fontZjbd)
                                        End If
                                        ms_moveinfor.Graphics.DrawString(cmzz(i), fontZjbd, solid_rnx(i Mod solid_rnx.Length), size_x.Width, 10)
                                    Next

                                    Dim shc As String, wzx As Integer, font_sapi As New Font("宋体", 15, FontStyle.Bold)
                                    shc = Word.py
                                    ' The part of Word.py up to the first "]" is drawn beside the
                                    ' word. The rest is split on "\", and each piece is listed as
                                    ' "part：piece". There can be no more pieces than parts, since
                                    ' the same index reads cmzz.
                                    wzx = InStr(Word.py, "]")
                                    If wzx > 0 Then
                                        Word.py = Word.py.Replace("|", "")
                                        shc = Mid(Word.py, 1, wzx)

                                        Dim yjc As String
                                        yjc = Mid(Word.py, wzx + 1)
                                        ms_moveinfor.Graphics.DrawString(shc, font_sapi, Brushes.White, 150 + size_x.Width, 20)

                                        font_sapi = New Font("宋体", 14, FontStyle.Bold)
                                        ms_moveinfor.Graphics.DrawString(Word.cy, font_sapi, Brushes.White, 20, 60)
                                        font_sapi = New Font("宋体", 13, FontStyle.Bold)
                                        ' Each split piece takes its own 20-pixel line, starting
                                        ' at y 100.
                                        Dim fjpds() As String = yjc.Split("\")
                                        For i As Integer = 0 To fjpds.Length - 1
                                            ms_moveinfor.Graphics.DrawString(cmzz(i) & "：" & fjpds(i), font_sapi, Brushes.White, 20, 80 + 20 * (i + 1))
                                        Next
                                    End If

                                    ' The note Word.zj is wrapped into a box from y 170 as tall as
                                    ' the header band.
                                    If Not Word.zj = Nothing Then
                                        font_sapi = New Font("宋体", 12, FontStyle.Bold)
                                        rect4 = New Rectangle(20, 170, xcW - 30, rect.Height)
                                        ms_moveinfor.Graphics.DrawString(Word.zj, font_sapi, Brushes.White, rect4, format)
                                    End If
                                End If
                            End If
                        Else
                            ' Other modes size the header band to Word.cyheight plus 30 and draw
                            ' Word.cy inside it.
                            rect4 = New Rectangle(20, -10, xcW - 40, 100)
                            rect4.Height = Word.cyheight + 30 : rect.Height = Word.cyheight + 30

                            gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(150, Color.Blue), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                            ms_moveinfor.Graphics.FillRectangle(gradientBrush, rect)
                            ms_moveinfor.Graphics.DrawString(Word.cy, fontC, Brushes.White, rect4, format)
                        End If
                    End If
                End If
            End If

' This is the jump target when particles lock mid-pass. A new Graphics for the panel is made and
' disposed on every pass, and Render copies the whole buffer to it.
renderFrame:
            Using upG As Graphics = upPanel.CreateGraphics
                ms_moveinfor.Render(upG)
            End Using
            ' The 50 ms sleep sets the pace of every per-pass counter above, so at most about 20
            ' passes run per second.
            System.Threading.Thread.Sleep(50)
        Loop
    End Sub

End Class
