' Supplies the pictures a scene is drawn from and the state that describes them. Background and
' foreground images come from the image site, from search-engine result pages or from cached files
' in tempImg; particle arrays are chosen from the words in a name; and text, hearts, bubbles,
' flowers and raindrops are drawn into new bitmaps with GDI+. Results go into shared state:
' chiefly BackImg and ForeImg with their frame counts BackDhzs and ForeDhzs, fx, fy, fw and fh,
' PartName and PartImgSz, and several FormNet fields. Several methods raise BackLockYN, ForeLockYN
' or TextLockYN while they replace those values and lower them afterwards. GetForeImgName fills
' FormNet.jlMj before DownMusicForeImg reads it, and GetZwPart or GetYwPart set PartName before
' calling a Get…Arr builder that fills PartImgSz through drawing functions such as DrawHeart.
Imports System.Net.WebRequest
Imports mshtml
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Text

Module ModImg
    ''' <summary>
    ''' Set while DownMusicForeImg downloads a foreground, so a call made while one download is in
    ''' progress skips its own download.
    ''' </summary>
    Private seekForeImg As Boolean
    Private seekBackImg As Boolean
    Private Const RDW_UPDATENOW As Integer = 256
    Private ScreenRect As RECT
    Private Delegate Sub PastImg()
    Public Structure RECT
        Public Left As Integer
        Public Bottom As Integer
        Public Right As Integer
        Public Top As Integer
    End Structure
    ''' <summary>
    ''' qjInfor is "file,position,motion" separated by commas, and only the file part is required.
    ''' A missing motion means 不动.
    ''' </summary>
    Friend Sub GetTelvivikQj(ByVal qjInfor As String)
        '// 进行一个换皮操作.
        '// 1.更新背景，将ForeLockYN = true。
        Dim picSz As String()
        ' Split on commas: "a.gif,中中,左移" gives three parts and "a.gif,中中" gives two, padded on the
        ' next line. A bare file name gives one part, so the position and motion block below is
        ' skipped and the previous position and ForeMoveWay stay in place.
        picSz = qjInfor.Split(",")
        If picSz.Length = 2 Then ReDim Preserve picSz(2) : picSz(2) = "不动"
        '// 3.进行网络下载。
        ForeLockYN = True
        ForeImgWebPath = "http://www.imagesite.example/allimg/" & picSz(0)
        ' ForeLockYN was raised above and is lowered only after ForeImg, ForeDhzs, fw and fh have
        ' all been replaced, so code that honours the flag does not use a half-updated foreground.
        Try
            Dim myreq As System.Net.HttpWebRequest = Net.WebRequest.Create(ForeImgWebPath)
            myreq.Timeout = 3000
            myreq.KeepAlive = False
            ' ServicePointManager.DefaultConnectionLimit is a process-wide setting, so this line
            ' changes the limit for every later request in the program, not just this one.
            System.Net.ServicePointManager.DefaultConnectionLimit = 50
            Dim myResponse As System.Net.HttpWebResponse = myreq.GetResponse()
            Dim ReStream As Stream = myResponse.GetResponseStream()
            ForeImg = New Bitmap(ReStream)
            ' Counts frames along the image's first frame dimension: an animated GIF gives its
            ' number of frames and a still image gives 1. ForeDhzs later decides in saveDmtInfor
            ' whether the foreground is re-encoded or stored as the original file.
            Dim fd As FrameDimension = New FrameDimension(ForeImg.FrameDimensionsList(0))
            ForeDhzs = ForeImg.GetFrameCount(fd)
            fw = ForeImg.Width
            fh = ForeImg.Height
            ForeLockYN = False
            '// 4.给fx，fy赋值，以及ForeMoveWay运动方式。
            If picSz.Length > 1 Then
                ' The position word sets fx and fy from FormNet.xcW, FormNet.xcH and the image
                ' size. With xcW 800, xcH 600 and a 200×100 image, 中中 gives fx 300 and fy 250. 下右
                ' with 不动 gives fx 600 and fy 500; with any motion fx is 800, one image width
                ' further right. An unknown position word leaves fx and fy unchanged.
                Select Case picSz(1)
                    Case "上左"
                        fy = 1
                        ' In the left positions a still image gets fx 1, while a moving one gets
                        ' -fw, one full image width before zero.
                        If picSz(2) = "不动" Then
                            fx = 1
                        Else
                            fx = -fw
                        End If
                    ' The middle column has no motion variant: fx is centred whatever picSz(2)
                    ' says.
                    Case "上中"
                        fy = 1
                        fx = (FormNet.xcW - fw) / 2
                    Case "上右"
                        fy = 1
                        If picSz(2) = "不动" Then
                            fx = FormNet.xcW - fw
                        Else
                            fx = FormNet.xcW
                        End If
                    Case "中左"
                        fy = (FormNet.xcH - fh) / 2
                        If picSz(2) = "不动" Then
                            fx = 1
                        Else
                            fx = -fw
                        End If
                    Case "中中"
                        fx = (FormNet.xcW - fw) / 2
                        fy = (FormNet.xcH - fh) / 2
                    Case "中右"
                        fy = (FormNet.xcH - fh) / 2
                        If picSz(2) = "不动" Then
                            fx = FormNet.xcW - fw
                        Else
                            fx = FormNet.xcW
                        End If
                    Case "下左"
                        fy = FormNet.xcH - fh
                        If picSz(2) = "不动" Then
                            fx = 1
                        Else
                            fx = -fw
                        End If
                    Case "下中"
                        fx = (FormNet.xcW - fw) / 2
                        fy = FormNet.xcH - fh
                    Case "下右"
                        fy = FormNet.xcH - fh
                        If picSz(2) = "不动" Then
                            fx = FormNet.xcW - fw
                        Else
                            fx = FormNet.xcW
                        End If
                End Select
                ' Motion words map to BackMoveWayLb members; any word not listed falls to 原地不动,
                ' just as 不动 does.
                Select Case picSz(2)
                    Case "左移"
                        ForeMoveWay = BackMoveWayLb.自右向左
                    Case "右移"
                        ForeMoveWay = BackMoveWayLb.自左向右
                    Case "上移"
                        ForeMoveWay = BackMoveWayLb.自下向上
                    Case "下移"
                        ForeMoveWay = BackMoveWayLb.自上向下
                    Case "不动"
                        ForeMoveWay = BackMoveWayLb.原地不动
                    Case Else
                        ForeMoveWay = BackMoveWayLb.原地不动
                End Select
            End If
            '//最后关闭网络连接。
            ReStream.Close()
            ReStream = Nothing
            myreq.Abort()
            myResponse.Close()
            myResponse = Nothing
        Catch ex As Exception
        End Try
    End Sub
#Region "保存配置信息存置文件"
    ''' <summary>
    ''' Packs the current scene under the name cm. The background file, the foreground file and
    ''' pzinfor.xml are written into image\cm\, ClsZip.ZipDir zips that folder into image\cm.tif,
    ''' and the folder is then deleted. The outcome is reported through DrawInfor with "保存成功!" or
    ''' "保存失败!".
    ''' </summary>
    Friend Sub saveDmtInfor(ByVal cm As String, ByVal musicUrl As String)
        Dim dirImgPath As String
        dirImgPath = Path.GetFullPath(DirPath + "image\" + cm + "\") '图像库(GDI+)自己打开文件，要系统的完整路径
        Dim zipPath As String
        zipPath = DirPath + "image\" + cm + ".tif"
        Application.DoEvents()
        Dim foreLock As Boolean = False '本过程锁定了前景图
        Try
            Try
                ' Clears any folder left over from an earlier save; the empty Catch covers the
                ' case where the folder does not exist yet.
                My.Computer.FileSystem.DeleteDirectory(dirImgPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
            End Try
            Directory.CreateDirectory(dirImgPath)
            If File.Exists(zipPath) Then
                File.Delete(zipPath)
            End If
            ' BackLockYN is raised here and lowered again when this method ends, on every path.
            BackLockYN = True
            Dim backPath As String
            ' Right(…, 4) takes the last four characters as the extension, so a path ending in
            ' "pic.gif" gives "backimage.gif".
            backPath = dirImgPath + "backimage" + Right(BackImgWebPath, 4)
            Dim rStream As Stream
            If BackDhzs = 1 Then
                BackImg.Save(backPath, ImageFormat.Jpeg)
            Else
                If Mid(BackImgWebPath, 1, 7) = "http://" Then
                    Try
                        Dim myreq As System.Net.HttpWebRequest
                        myreq = Net.WebRequest.Create(BackImgWebPath)
                        myreq.Timeout = 3000
                        Dim myResponse As System.Net.HttpWebResponse = myreq.GetResponse()
                        rStream = myResponse.GetResponseStream()
                        Dim sStream As Stream = New FileStream(backPath, FileMode.Create)
                        ' by(1024) declares an upper bound of 1024, so the buffer holds 1025
                        ' bytes. Read returns 0 at end of stream, which ends the copy loop.
                        Dim by(1024) As Byte
                        Dim osize As Integer = rStream.Read(by, 0, by.Length)
                        While osize > 0
                            sStream.Write(by, 0, osize)
                            osize = rStream.Read(by, 0, by.Length)
                        End While
                        sStream.Close()
                        rStream.Close()
                    Catch ex As Exception
                        ' On a failed download the half-built folder is removed and the method
                        ' returns. The Finally block still runs, so BackLockYN is lowered.
                        DrawInfor("保存失败!", False, "失败")
                        My.Computer.FileSystem.DeleteDirectory(dirImgPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Exit Sub
                    End Try
                Else
                    File.Copy(BackImgWebPath, backPath)
                End If
            End If
            ' In VB a string compares equal to Nothing when it is Nothing or empty, so either case
            ' skips the foreground and ForeDhzs is set to 0. A raised ForeLockYN also skips it.
            If ForeLockYN = False AndAlso ForeImgWebPath <> Nothing Then   '//只有完全下载完才能保存
                ' The flag is lowered again when this method ends.
                ForeLockYN = True   '锁定： 保证保存的时候不去换新皮
                ' foreLock records that this call raised ForeLockYN, so the Finally block lowers
                ' only a lock taken here and leaves alone one held by another method.
                foreLock = True
                Dim forePath As String
                forePath = dirImgPath + "foreimage" + Right(ForeImgWebPath, 4)
                '//判断是动态图片还是静态图片
                If ForeDhzs = 1 Then  '//静态图
                    ' A still foreground is written as jpg or png by its extension, any other (a
                    ' single-frame gif) in its own format.
                    If Right(ForeImgWebPath, 3).ToLower = "jpg" Then
                        ForeImg.Save(forePath, ImageFormat.Jpeg)
                    ElseIf Right(ForeImgWebPath, 3).ToLower = "png" Then
                        ForeImg.Save(forePath, ImageFormat.Png)
                    Else
                        ForeImg.Save(forePath)
                    End If
                ElseIf ForeDhzs > 1 Then  '//动态图
                    ' Same download-or-copy path as the animated background, writing to foreimage
                    ' plus the four-character extension.
                    If Mid(ForeImgWebPath, 1, 7) = "http://" Then
                        Try
                            Dim myreq As System.Net.HttpWebRequest
                            myreq = Net.WebRequest.Create(ForeImgWebPath)
                            myreq.Timeout = 3000
                            Dim myResponse As System.Net.HttpWebResponse = myreq.GetResponse()
                            rStream = myResponse.GetResponseStream()
                            Dim sStream As Stream = New FileStream(forePath, FileMode.Create)
                            Dim by(1024) As Byte
                            Dim osize As Integer = rStream.Read(by, 0, by.Length)
                            While osize > 0
                                sStream.Write(by, 0, osize)
                                osize = rStream.Read(by, 0, by.Length)
                            End While
                            sStream.Close()
                            rStream.Close()
                        Catch ex As Exception
                            DrawInfor("保存失败!", False, "失败")
                            My.Computer.FileSystem.DeleteDirectory(dirImgPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                            Exit Sub
                        End Try
                    Else
                        File.Copy(ForeImgWebPath, forePath)
                    End If
                End If
            Else
                ' 0 marks a scene saved without a foreground.
                ForeDhzs = 0
            End If
            '//最后保存配置文件。
            '//先保存xml中，再压缩到zip中。
            Dim xmldoc As New Xml.XmlDocument
            Dim cfs As String = Nothing
            ' cfs holds ten fields joined by "|": background path, background frame count,
            ' BackMoveWay as an integer, foreground path, foreground frame count, ForeMoveWay as
            ' an integer, "fx,fy", "fw,fh", PartName as an integer, then musicUrl. For example,
            ' with no foreground the result looks like "bg.jpg|1|2||0|0|10,20|0,0|3|song.mp3". A
            ' "|" inside any value would shift every later field.
            cfs += BackImgWebPath + "|"
            cfs += BackDhzs.ToString + "|"
            cfs += CInt(BackMoveWay).ToString + "|"
            cfs += ForeImgWebPath + "|"
            cfs += ForeDhzs.ToString + "|"
            cfs += CInt(ForeMoveWay).ToString + "|"
            cfs += fx.ToString + "," + fy.ToString + "|"
            cfs += fw.ToString + "," + fh.ToString + "|"
            cfs += CInt(PartName).ToString + "|"
            cfs += musicUrl
            ' The values are escaped for the XML text ("&" in a URL's query); GetTpForXml reads them
            ' back through InnerText.
            xmldoc.LoadXml("<pic><imginfor>" & Security.SecurityElement.Escape(cfs) & "</imginfor></pic>")
            Dim xmlPath As String
            ' pzinfor.xml goes inside the folder so that ZipDir packs it together with the image
            ' files.
            xmlPath = dirImgPath & "pzinfor.xml"
            If File.Exists(xmlPath) Then
                File.Delete(xmlPath)
            End If
            xmldoc.Save(xmlPath)
            ' ZipDir runs only after every file is written, so the archive holds the background,
            ' the foreground if any, and pzinfor.xml; the archive file is given the .tif name.
            ClsZip.ZipDir(dirImgPath, zipPath)
            Try
                ' The temporary folder is removed after zipping; a failure to delete it is ignored
                ' and does not turn the save into a failure.
                My.Computer.FileSystem.DeleteDirectory(dirImgPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
            End Try
            DrawInfor("保存成功!", False, "通")
        Catch ex As Exception
            DrawInfor("保存失败!", False, "失败")
        Finally
            BackLockYN = False '保存完解锁，画面照常更新
            If foreLock Then ForeLockYN = False
        End Try
    End Sub
#End Region
#Region "生成代码对应的图片"
    ''' <summary>
    ''' Renders txt as green text with a soft drop shadow and a dark halo on a new bitmap that
    ''' starts fully transparent. The bitmap is FormNet.xcW - 60 wide and 250 high, and text beyond
    ''' those bounds is clipped. The caller owns the returned bitmap.
    ''' </summary>
    Friend Function GetJbwz(ByVal txt As String) As Bitmap
        Dim jbBit As Bitmap
        jbBit = New Bitmap(FormNet.xcW - 60, 250)
        Dim wzFont As New Font("幼圆", 20, FontStyle.Regular, GraphicsUnit.Pixel)
        Using g As Graphics = Graphics.FromImage(jbBit)
            g.SmoothingMode = SmoothingMode.HighQuality
            g.CompositingMode = Drawing2D.CompositingMode.SourceOver
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim x As Integer
            Dim y As Integer
            x = 0
            y = 0
            ' Five shadow passes each step one pixel further down and right and fade out. Start
            ' alphas run 72, 54, 36, 18, 0 and end alphas 80, 60, 40, 20, 0, so the shadow thins
            ' with distance. The gradient spans one pixel vertically and so repeats on every row.
            For i As Integer = 1 To 5
                Using tmpBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 18 * i, 0, 0, 0), Color.FromArgb(100 - i * 20, 0, 0, 0))
                    g.DrawString(txt, wzFont, tmpBrush, x + i, y + i)
                End Using
            Next
            ' Three halo rings draw the text at all eight neighbouring offsets at distance i, with
            ' alpha 60, 30 and 0 for i = 1, 2 and 3. Both gradient colours are equal, so each ring
            ' is a flat tint. Offsets below zero fall outside the bitmap and are clipped.
            For i As Integer = 1 To 3
                Using tmpBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 30 * i, 0, 0, 0), Color.FromArgb(90 - 30 * i, 0, 0, 0))
                    g.DrawString(txt, wzFont, tmpBrush, x - i, y)
                    g.DrawString(txt, wzFont, tmpBrush, x - i, y - i)
                    g.DrawString(txt, wzFont, tmpBrush, x, y - i)
                    g.DrawString(txt, wzFont, tmpBrush, x + i, y - i)
                    g.DrawString(txt, wzFont, tmpBrush, x + i, y)
                    g.DrawString(txt, wzFont, tmpBrush, x + i, y + i)
                    g.DrawString(txt, wzFont, tmpBrush, x, y + i)
                    g.DrawString(txt, wzFont, tmpBrush, x - i, y + i)
                End Using
            Next
            ' The face is drawn last at (0, 0), over the shadow and halo, with a vertical
            ' YellowGreen-to-DarkGreen gradient spanning one font height.
            Using tmpBrush As New LinearGradientBrush(New Point(x, y), New Point(x, y + wzFont.Height), Color.YellowGreen, Color.DarkGreen)
                g.DrawString(txt, wzFont, tmpBrush, 0, 0)
            End Using
        End Using
        Return jbBit
    End Function
    ''' <summary>
    ''' Picks a particle effect from the characters of yyName. The eight character sets are tested
    ''' in order and the first set sharing any character with yyName wins, so "雨夜花" gives rain even
    ''' though 花 is in the flower set. Each branch sets PartName and builds PartImgSz sized to
    ''' MeNet.PanelUp.
    ''' </summary>
    Friend Sub GetZwPart(ByVal yyName As String)
        Dim rainCz As Char() = {"雨"c, "苦"c, "悲"c, "泪"c, "忧"c, "水"c, "哭"c}
        Dim leafCz As Char() = {"叶"c, "风"c, "飘"c, "吹"c, "思"c, "秋"c, "树"c, "林"c}
        Dim snowCz As Char() = {"雪"c, "寒"c, "冷"c, "冰"c, "霜"c, "冻"c, "死"c}
        Dim flowerCz As Char() = {"花"c, "喜"c, "恋"c, "春"c, "笑"c, "瑰"c, "蕾"c}
        Dim loverCz As Char() = {"心"c, "爱"c, "飞"c, "希"c, "情"c}
        Dim fireCz As Char() = {"星"c, "火"c, "光"c}
        Dim circleCz As Char() = {"走"c, "奔"c, "跑"c, "步"c, "行"c, "舞"c}
        Dim ballCz As Char() = {"梦"c, "影"c, "幻"c, "消"c, "天"c}
        Dim matchYN As Boolean = True
        Dim w As Integer = MeNet.PanelUp.Width
        Dim h As Integer = MeNet.PanelUp.Height
        If yyName.IndexOfAny(rainCz) >= 0 Then
            PartName = PartWay.rain
            GetRainArr(w, h)
        ElseIf yyName.IndexOfAny(leafCz) >= 0 Then
            ' Leaf and flower arrays are built by DownPartImg on a new thread. This method does
            ' not wait for that thread, so PartLockYN below is lowered while it may still be
            ' running.
            Dim dpi As New DownPartImg
            PartName = PartWay.leaf
            dpi.w0 = w
            dpi.h0 = h
            Dim th0 As New Threading.Thread(AddressOf dpi.GetLeafArr)
            th0.Start()
        ElseIf yyName.IndexOfAny(snowCz) >= 0 Then
            PartName = PartWay.snow
            GetSnowArr(w, h)
        ElseIf yyName.IndexOfAny(flowerCz) >= 0 Then
            Dim dpi As New DownPartImg
            PartName = PartWay.flower
            dpi.w0 = w
            dpi.h0 = h
            dpi.flowerWay = 0
            Dim th0 As New Threading.Thread(AddressOf dpi.GetFlowerArr)
            th0.Start()
        ElseIf yyName.IndexOfAny(loverCz) >= 0 Then
            PartName = PartWay.lover
            GetHeartArr(w, h)
        ElseIf yyName.IndexOfAny(fireCz) >= 0 Then
            PartName = PartWay.fire
            GetFireArr(w, h)
        ElseIf yyName.IndexOfAny(circleCz) >= 0 Then
            PartName = PartWay.circle
            GetHxBallArr(w, h)
        ElseIf yyName.IndexOfAny(ballCz) >= 0 Then
            PartName = PartWay.ball
            GetBallArr(w, h)
        Else
            matchYN = False
        End If
        ' Only a matched name lowers PartLockYN; with no match, PartName, PartImgSz and PartLockYN
        ' keep their previous values.
        If matchYN Then
            PartLockYN = False
        End If
        rainCz = Nothing
        leafCz = Nothing
        snowCz = Nothing
        flowerCz = Nothing
        loverCz = Nothing
        fireCz = Nothing
        circleCz = Nothing
        ballCz = Nothing
    End Sub
    ''' <summary>
    ''' English counterpart of GetZwPart. yyName is lowercased and must equal a whole word in a
    ''' list, so "Rain" matches but "rainy" and "rain drops" do not. Lists are tried in the order
    ''' rain, leaf, snow, flower, lover, fire, and the first hit wins. Unlike GetZwPart, this method
    ''' does not touch PartLockYN.
    ''' </summary>
    Friend Sub GetYwPart(ByVal yyName As String)
        Dim rainYw() As String = {"rain", "pain", "sad", "tears", "sentimental", "water", "crying"}
        Dim leafYw() As String = {"leaf", "wind", "flying", "blew", "autumn", "woods", "go"}
        Dim snowYw() As String = {"snow", "cold", "ice", "frost", "frozen", "death"}
        Dim flowerYw() As String = {"flower", "feelings", "love", "think", "spring", "smile", "rose"}
        Dim loverYw() As String = {"heart", "happy", "fly", "hope", "sky", "dream", "lover"}
        Dim fireYw() As String = {"star", "fire", "light"}
        yyName = yyName.ToLower
        Dim w As Integer = MeNet.PanelUp.Width
        Dim h As Integer = MeNet.PanelUp.Height
        Dim ee As Boolean = False
        ' ee records a hit; each later list is scanned only while ee is still False.
        For i As Integer = 0 To UBound(rainYw)
            If yyName = rainYw(i) Then
                PartName = PartWay.rain
                GetRainArr(w, h)
                ee = True
                Exit For
            End If
        Next
        If ee = False Then
            For i As Integer = 0 To UBound(leafYw)
                If yyName = leafYw(i) Then
                    Dim dpi As New DownPartImg
                    PartName = PartWay.leaf
                    dpi.w0 = w
                    dpi.h0 = h
                    Dim th0 As New Threading.Thread(AddressOf dpi.GetLeafArr)
                    th0.Start()
                    ee = True
                    Exit For
                End If
            Next
        End If
        If ee = False Then
            For i As Integer = 0 To UBound(snowYw)
                If yyName = snowYw(i) Then
                    PartName = PartWay.snow
                    GetSnowArr(w, h)
                    ee = True
                    Exit For
                End If
            Next
        End If
        If ee = False Then
            For i As Integer = 0 To UBound(flowerYw)
                If yyName = flowerYw(i) Then
                    Dim dpi As New DownPartImg
                    PartName = PartWay.flower
                    dpi.w0 = w
                    dpi.h0 = h
                    dpi.flowerWay = 0
                    Dim th0 As New Threading.Thread(AddressOf dpi.GetFlowerArr)
                    th0.Start()
                    ee = True
                    Exit For
                End If
            Next
        End If
        If ee = False Then
            For i As Integer = 0 To UBound(loverYw)
                If yyName = loverYw(i) Then
                    ' A word from the lover list picks GetHeartArr or GetBallArr with even odds.
                    Randomize()
                    If Rnd() > 0.5 Then
                        PartName = PartWay.lover
                        GetHeartArr(w, h)
                    Else
                        PartName = PartWay.ball
                        GetBallArr(w, h)
                    End If
                    ee = True
                    Exit For
                End If
            Next
        End If
        If ee = False Then
            For i As Integer = 0 To UBound(fireYw)
                If yyName = fireYw(i) Then
                    PartName = PartWay.fire
                    GetFireArr(w, h)
                    ee = True
                    Exit For
                End If
            Next
        End If
        rainYw = Nothing
        leafYw = Nothing
        snowYw = Nothing
    End Sub
    ''' <summary>
    ''' Returns a copy of inputImage in which every pixel that is not fully transparent gets alpha
    ''' alp, while pixels with alpha 0 stay invisible. With alp 128, an opaque pixel and a pixel at
    ''' alpha 40 both end at 128. Returns Nothing if the copy cannot be made.
    ''' </summary>
    Friend Function DrawTransImage2(ByVal inputImage As System.Drawing.Image, ByVal alp As Byte) As System.Drawing.Image
        Dim inputImageWidth As Integer
        Dim inputImageHeight As Integer
        '创建位图(文件可能不存在或者不是一个有效的图象文件)
        '加载时锁定
        Dim memBmp As Bitmap
        '获取图像宽度
        '获取图像高度
        '创建一个显示的区域
        Try
            memBmp = New Bitmap(inputImage)
        Catch
            Return Nothing
        End Try
        inputImageWidth = memBmp.Width
        inputImageHeight = memBmp.Height
        Dim rect As New Rectangle(0, 0, inputImageWidth, inputImageHeight)
        ' Locks the bitmap in its own pixel format. The loop below treats each four bytes as one
        ' pixel with alpha in the fourth byte, which matches 32-bit ARGB data as laid out in
        ' memory (blue, green, red, alpha).
        Dim bmpdata As BitmapData = memBmp.LockBits(rect, ImageLockMode.ReadWrite, memBmp.PixelFormat)
        Dim ptr As IntPtr = bmpdata.Scan0
        ' Stride times height covers every row. At four bytes per pixel a row needs no padding, so
        ' the Step 4 walk stays aligned on pixel boundaries.
        Dim bytes As Integer = bmpdata.Stride * inputImageHeight
        Dim rgbaValues(bytes - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(ptr, rgbaValues, 0, bytes)
        For x As Integer = 0 To rgbaValues.Length - 4 Step 4
            If rgbaValues(x + 3) > 0 Then
                rgbaValues(x + 3) = alp
            End If
        Next
        Runtime.InteropServices.Marshal.Copy(rgbaValues, 0, ptr, bytes)
        memBmp.UnlockBits(bmpdata)
        Return memBmp
    End Function
    ''' <summary>
    ''' Picks a random background from the list page, keeping only lines whose first two characters
    ''' are 53 to 56. The pick is downloaded into BackImg, with BackDhzs set to its frame count. Any
    ''' failure, or no page at all, falls back to the wtbj resource.
    ''' </summary>
    Friend Sub GetSjBackImg()
        Dim urlCode As String = ReadWebCode("http://www.imagesite.example/telvivik/BackImg.htm", "utf")
        Dim netImg() As String = Nothing
        Dim netImgWz As String = Nothing
        Dim img As Bitmap
        If urlCode <> Nothing Then
            netImg = urlCode.Split(vbNewLine) '存入img.htm
            Dim netImgs As New ArrayList
            For i As Integer = 0 To netImg.Length - 1 '数组.length 数组长度
                ' Any LF left on a line is removed, so neither the prefix test nor the URL built
                ' from the line carries a line feed.
                netImg(i) = netImg(i).Replace(vbLf, "")
                netImgWz = Mid(netImg(i), 1, 2)
                If netImgWz = "53" OrElse _
                netImgWz = "54" OrElse _
                netImgWz = "55" OrElse _
                netImgWz = "56" Then
                    netImgs.Add(netImg(i))
                End If
            Next
            Randomize() : Dim rs As Integer
            ' With no matching line, netImgs(0) throws inside the Try, and the Catch falls back to
            ' wtbj.
            rs = Int(Rnd() * netImgs.Count)
            BackLockYN = True
            Try
                Dim imgUrl As String = "http://www.imagesite.example/allimg/" & CStr(netImgs(rs))
                Dim wRequest As System.Net.WebRequest
                wRequest = System.Net.WebRequest.Create(imgUrl)    '// 注:Create 是静态方法, 也可以用 Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(strPicUrl) 替代
                wRequest.Timeout = 5000
                Dim myResponse As System.Net.WebResponse = wRequest.GetResponse()
                img = New Bitmap(myResponse.GetResponseStream())
                Dim fd As FrameDimension = New FrameDimension(img.FrameDimensionsList(0))
                BackDhzs = img.GetFrameCount(fd)
                ' A still background is scaled to FormNet.xcW × FormNet.xcH at load time; an
                ' animated one keeps its own size and frames.
                If BackDhzs = 1 Then
                    img = New Bitmap(img, FormNet.xcW, FormNet.xcH)
                End If
                wRequest.Abort()
                myResponse.Close()
            Catch
                img = My.Resources.wtbj
            End Try
        Else
            img = My.Resources.wtbj
        End If
        ' BackImg gets a clone, so it does not share the bitmap that is disposed a few lines
        ' below.
        BackImg = img.Clone
        ' In 清词丽句 mode the new background uses the 淡入 move way, and FormNet.trbc is set to 3.
        If CxFs = "清词丽句" Then
            FormNet.trbc = 3
            BackMoveWay = BackMoveWayLb.淡入
        End If
        BackLockYN = False
        img.Dispose()
        img = Nothing
    End Sub
    ''' <summary>
    ''' Fills FormNet.jlMj with foreground image URLs from the list page, one per row in column 0.
    ''' Offline, or with no page, jlMj becomes one row of two empty cells. With a page but no
    ''' matching line, jlMj keeps its previous contents. DownMusicForeImg picks its download from
    ''' these rows.
    ''' </summary>
    Friend Sub GetForeImgName()
        If NetLinkYN = True Then
            Dim netImg() As String = Nothing
            Dim urlCode As String = ReadWebCode("http://www.imagesite.example/telvivik/ForeImg.htm", "utf")
            If urlCode = Nothing Then
                ReDim FormNet.jlMj(0, 1)
                netImg = Nothing
                Exit Sub
            End If
            netImg = urlCode.Split(vbNewLine)  '存入img.htm
            Dim netImgWz As String  '当前图片文字
            Dim netImgs As New ArrayList   '声明图片
            For i As Integer = 0 To UBound(netImg)   '文字数
                netImgWz = netImg(i)  '将文字赋予给，单元格里的文字
                netImgWz = netImgWz.Replace(vbLf, "")

                ' Mid is 1-based: in "abcd1222x.gif", characters 5 to 8 are "1222", so that line
                ' is kept.
                If Mid(netImgWz, 5, 4) = "1222" Then    '截取样式 1222
                    netImgs.Add("http://www.imagesite.example/allimg/" & netImgWz)
                End If
            Next
            If netImgs.Count > 0 Then
                ' ReDim without Preserve discards the old rows; column 1 of each new row is left
                ' empty here.
                ReDim FormNet.jlMj(netImgs.Count - 1, 1)
                For i As Integer = 0 To netImgs.Count - 1
                    FormNet.jlMj(i, 0) = netImgs(i)
                Next
            End If
            netImg = Nothing
        Else
            ReDim FormNet.jlMj(0, 1)
        End If
    End Sub
    ''' <summary>
    ''' Draws column 0 and column 1 of FormNet.jlMj row MjpdNo, joined with "，" and ended with "。",
    ''' as yellow text over two red shadow layers. With both cells empty the text is "，。", only two
    ''' characters, so Nothing is returned. The bitmap is as wide as row copies of "中" and
    ''' lineCounts + 1 line heights tall, using the values row and lineCounts hold after WordToLine.
    ''' </summary>
    Friend Function Draw3DWord() As Bitmap
        Dim sWFont As New Font("隶书", 25)
        Dim content As String
        Dim row As Short = 0
        Dim lineCounts As Short = 0
        content = FormNet.jlMj(MjpdNo, 0) & "，" & FormNet.jlMj(MjpdNo, 1) & "。"
        If content = Nothing Then
            Draw3DWord = Nothing
            Exit Function
        ElseIf content.Length < 3 Then
            Draw3DWord = Nothing
            Exit Function
        End If
        content = WordToLine(content, row, lineCounts)
        Dim sc As String = StrDup(row, "中")
        Dim sSize As SizeF = GetWordSize(sc, sWFont)
        Dim w As Short = sSize.Width
        Dim h As Short = sSize.Height * (lineCounts + 1)
        Dim f As New StringFormat
        f.Alignment = StringAlignment.Center
        f.LineAlignment = StringAlignment.Center
        Dim tmpImg As New Bitmap(w, h)
        Dim bc As Brush
        Dim myGraphics As Graphics = Graphics.FromImage(tmpImg)
        myGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim a33 As Point = New Point(10, 20)
        Dim zs As Integer = 1
        Dim bj As Integer = -2
        Dim cc As Integer
        ' Shadow layers: cc = 1 draws red 240 at (11, 18) and cc = 2 draws red 230 at (12, 16).
        ' The yellow face then goes at (10, 20), so the shadow steps up and to the right.
        For cc = 1 To 2
            bc = New SolidBrush(Color.FromArgb(255, 250 - cc * 10, 0, 0))
            myGraphics.DrawString(content, New Font("隶书", 25), bc, a33.X + cc * zs, a33.Y + cc * bj)
        Next
        bc = New SolidBrush(Color.Yellow)
        myGraphics.DrawString(content, New Font("隶书", 25), bc, a33.X, a33.Y)
        myGraphics.Dispose()
        sWFont.Dispose()
        f.Dispose()
        bc.Dispose()
        Draw3DWord = tmpImg
    End Function
    ''' <summary>
    ''' Single-shadow variant of Draw3DWord, applied to txt itself. The font is 隶书 24 when txt has
    ''' 12 or more characters (this test wins even in 英语 mode), otherwise Times New Roman bold in 英语
    ''' mode, otherwise 隶书 28. "。" is appended except in 英语 and 图片词展 modes, and the height allows
    ''' lineCounts + 2 lines.
    ''' </summary>
    Friend Function Draw3DCm(ByVal txt As String) As Bitmap
        Dim tmpFont As Font
        If txt.Length >= 12 Then
            tmpFont = New Font("隶书", 24)
        ElseIf CxFs = "英语" Then
            tmpFont = New Font("Times New Roman", 30, FontStyle.Bold)
        Else
            tmpFont = New Font("隶书", 28)
        End If
        Dim row As Short = 0
        Dim lineCounts As Short = 0
        Dim content As String
        content = WordToLine(txt, row, lineCounts)
        Dim sc As String = StrDup(row, "中")
        If CxFs = "英语" OrElse CxFs = "图片词展" Then
        Else
            content += "。"
        End If
        Dim sSize As SizeF = GetWordSize(sc, tmpFont)
        Dim w As Short = sSize.Width
        Dim h As Short = sSize.Height * (lineCounts + 2)
        Dim f As New StringFormat
        f.Alignment = StringAlignment.Center
        f.LineAlignment = StringAlignment.Center
        Dim tmpImg As New Bitmap(w, h)
        ' The drawing font is chosen a second time after sizing; in 英语 mode it is 32 points,
        ' against the 30 used for measuring.
        If txt.Length >= 12 Then
            tmpFont = New Font("隶书", 24)
        ElseIf CxFs = "英语" Then
            tmpFont = New Font("Times New Roman", 32, FontStyle.Bold)
        Else
            tmpFont = New Font("隶书", 28)
        End If
        Dim bc As Brush
        Dim myGraphics As Graphics = Graphics.FromImage(tmpImg)
        myGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim a33 As Point = New Point(10, 20)
        Dim zs As Integer = 1
        Dim bj As Integer = -2
        Dim cc As Integer
        For cc = 1 To 1
            bc = New SolidBrush(Color.FromArgb(255, 250 - cc * 10, 0, 0))
            myGraphics.DrawString(content, tmpFont, bc, a33.X + cc * zs, a33.Y + cc * bj)
        Next
        bc = New SolidBrush(Color.Yellow)
        myGraphics.DrawString(content, tmpFont, bc, a33.X, a33.Y)
        myGraphics.Dispose()
        tmpFont.Dispose()
        f.Dispose()
        bc.Dispose()
        Return tmpImg
    End Function
#End Region
#Region "搜索各词的图片图片"
    ''' <summary>
    ''' Searches images for Word.cm on the engine named by stwz and collects up to 101 .jpg URLs
    ''' into SzcySz and FormNet.seekImgArr. In 音乐词展 mode it then saves up to 15 of them to tempImg;
    ''' otherwise it loads one at random as the background. SeekImgRun stays True for the whole run
    ''' and is checked between downloads, so clearing it elsewhere stops the 音乐词展 loop.
    ''' </summary>
    Public Sub SeekSltImg()
        Dim webcode As String = Nothing
        SeekImgRun = True
        Dim scc1 As String = Word.cm
        If CxFs = "英语" Then
            scc1 = scc1.Replace("+", "")
        End If
        wyym = Nothing   '并提前保存在程序中
        Dim gjzw As String = Nothing
        Dim ssUrl As String = Nothing
        Dim mType As String = Nothing
        ' Each engine branch sets the search URL, mType (passed on to ReadWebCode) and webcode,
        ' the marker that precedes each image URL in the result page. An stwz outside the four
        ' leaves ssUrl as Nothing, and the method then only clears SeekImgRun.
        If stwz = "bing.com" Then
            ' UrlEncode gives percent escapes that UCase turns to upper case. The query is encoded
            ' from GB2312 bytes for sogou.com and baidu.com, and from UTF-8 for the others.
            gjzw = UCase(System.Web.HttpUtility.UrlEncode(scc1, System.Text.Encoding.GetEncoding("UTF-8")))
            ssUrl = "http://cn.bing.com/images/search?q=" & gjzw & "&qs=n&form=QBIR&pq=%E9%A3%8E%E6%83%85&sc=8-2&sp=-1&sk="
            mType = "utf"
            webcode = "imgurl:&quot;"
        ElseIf stwz = "sogou.com" Then
            gjzw = UCase(System.Web.HttpUtility.UrlEncode(scc1, System.Text.Encoding.GetEncoding("GB2312")))
            ssUrl = "http://pic.sogou.com/pics?query=" & gjzw
            webcode = "thumbUrl"
            mType = "gb"
        ElseIf stwz = "google.com" Then
            gjzw = UCase(System.Web.HttpUtility.UrlEncode(scc1, System.Text.Encoding.GetEncoding("UTF-8")))
            ssUrl = "http://www.google.com.hk/search?hl=zh-CN&newwindow=1&safe=strict&tbo=d&biw=1440&bih=711&site=imghp&tbm=isch&sa=1&q=" & gjzw
            mType = "utf"
        ElseIf stwz = "baidu.com" Then
            gjzw = UCase(System.Web.HttpUtility.UrlEncode(scc1, System.Text.Encoding.GetEncoding("GB2312")))
            ssUrl = "http://image.baidu.com/search/index?tn=baiduimage&ipn=r&ct=201326592&word=" & gjzw
            webcode = """thumbURL"":"""
            mType = "utf"
        End If
        If ssUrl <> Nothing Then
            Dim ssI As String = ReadWebCode(ssUrl, mType)
            If ssI = Nothing OrElse InStr(ssI, "未找到任何有关") > 0 Then '取不到结果页(网络断了)同样作罢
                SeekImgRun = False
                Exit Sub
            End If
            Dim a As String
            ' Every marker is replaced with "嘭" and the page is split on it. jg(0) is the text
            ' before the first marker, and each later element begins with one image URL; a single
            ' element means no marker was found.
            ssI = ssI.Replace(webcode, "嘭")
            Dim jg() As String = ssI.Split("嘭")
            If jg.Length = 1 Then
                SeekImgRun = False
                Exit Sub
            End If
            Dim w As String
            Dim b As Integer
            Dim s As Integer = 0
            ' The .jpg URLs are stored one after another, and the list is cut to the s found.
            ReDim SzcySz(jg.Length - 1)
            ' Per-engine trimming: sogou.com drops the first three characters, baidu.com keeps up
            ' to and including the first space, and the others keep the whole fragment. The URL is
            ' then cut right after ".jpg": for "abc.jpg&quot;,x", InStr gives 4 and Mid(w, 1, 7)
            ' is "abc.jpg". Fragments without ".jpg" are skipped.
            For i As Integer = 1 To jg.Length - 1
                a = jg(i)
                If stwz = "sogou.com" Then '搜狗的
                    w = Mid(jg(i), 4)
                ElseIf stwz = "baidu.com" Then
                    b = InStr(a, " ")
                    w = Mid(a, 1, b)
                Else
                    w = Mid(jg(i), 1)
                End If
                b = InStr(w, ".jpg")
                If b > 0 Then
                    w = Mid(w, 1, b + 3)
                    SzcySz(s) = w
                    s += 1
                End If
                ' Stops after 101 URLs.
                If s > 100 Then Exit For
            Next
            If s > 0 Then ReDim Preserve SzcySz(s - 1)
            ' FormNet.seekImgArr gets its own copy of the array, so later changes to SzcySz do not
            ' reach it.
            FormNet.seekImgArr = SzcySz.Clone  '基本参数保存
            ' In 音乐词展 mode, images go to tempImg\1.jpg, 2.jpg and so on, numbered by successful
            ' downloads only, so a failed URL leaves no gap. The loop stops after the 15th file.
            If CxFs = "音乐词展" Then
                s = 0
                For i As Integer = 0 To SzcySz.Length - 1
                    If SeekImgRun = False Then
                        Exit Sub
                    End If
                    w = SzcySz(i)
                    Try
                        Dim wRequest As System.Net.HttpWebRequest
                        wRequest = System.Net.WebRequest.Create(w)    '// 注:Create 是静态方法, 也可以用 Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(strPicUrl) 替代
                        wRequest.Timeout = 3000
                        wRequest.KeepAlive = False
                        System.Net.ServicePointManager.DefaultConnectionLimit = 50
                        Dim myResponse As System.Net.HttpWebResponse = wRequest.GetResponse()
                        Dim rs As IO.Stream = myResponse.GetResponseStream()
                        Dim imgTmp As New Bitmap(rs)
                        wRequest.Abort()
                        myResponse.Close()   '关闭响应io流
                        myResponse = Nothing

                        rs.Close()   '关闭image读取流
                        rs = Nothing
                        s += 1
                        BackImgBdPath = Path.GetFullPath(DirPath + "tempImg\" + s.ToString + ".jpg")
                        imgTmp.Save(BackImgBdPath, Imaging.ImageFormat.Jpeg)
                        imgTmp.Dispose()
                        imgTmp = Nothing
                        GC.Collect()
                    Catch ex As Exception
                    End Try
                    If s >= 15 Then Exit For
                Next
                seekBackImg = False
            Else
                ' Int(Rnd() * Length) gives 0 to Length - 1. BackImgWebPath is set before the
                ' download, so it holds the chosen URL even if the download then fails.
                Randomize()
                b = Int(Rnd() * SzcySz.Length)
                BackImgWebPath = SzcySz(b)
                Try
                    Dim myreq As System.Net.HttpWebRequest
                    myreq = Net.WebRequest.Create(BackImgWebPath)
                    myreq.Timeout = 2000
                    myreq.KeepAlive = False
                    System.Net.ServicePointManager.DefaultConnectionLimit = 50
                    Dim myResponse As System.Net.HttpWebResponse = myreq.GetResponse()
                    Dim ReStream As Stream = myResponse.GetResponseStream()
                    BackLockYN = True
                    ' The swap of BackImg happens inside SyncLock imgLock, and BackImg0 receives
                    ' its own clone of the loaded background.
                    SyncLock imgLock
                        BackImg = New Bitmap(ReStream)
                        Dim fd As FrameDimension = New FrameDimension(BackImg.FrameDimensionsList(0))
                        BackDhzs = BackImg.GetFrameCount(fd)
                        If BackDhzs = 1 Then
                            BackImg = New Bitmap(BackImg, FormNet.xcW, FormNet.xcH)
                        End If
                        BackImg0 = BackImg.Clone
                    End SyncLock

                    ReStream.Close()
                    ReStream = Nothing
                    myreq.Abort()
                    myResponse.Close()
                    myResponse = Nothing
                    GC.Collect()
                    If FormNet.ylYN = False Then
                        TextLockYN = True
                        Dim aa As String = Word.cm   '加载词义
                        If CxFs = "英语" Then
                            aa = aa.Replace("+", "")
                        End If
                        TextLockYN = False
                    End If
                    BackLockYN = False
                    myreq.Abort()
                    myResponse.Close()
                Catch Ex As Exception
                    ' A failed download lowers BackLockYN, and the error is swallowed.
                    BackLockYN = False
                End Try
            End If
        End If
        SeekImgRun = False
    End Sub
    ''' <summary>
    ''' Downloads the images whose codes Word.cm lists, separated by "/", to tempImg\1.jpg, 2.jpg
    ''' and so on in list order. A value without "_" is ignored. Word.zj is set to "1" before that
    ''' check, so it changes even when nothing is downloaded.
    ''' </summary>
    Friend Sub DownTelvivikBackimg()
        Word.zj = "1"
        Dim imgCode As String = Word.cm
        If imgCode = Nothing OrElse InStr(imgCode, "_") = 0 Then
            Exit Sub
        End If
        Dim imgCodes() As String = imgCode.Split("/")
        For i As Integer = 0 To imgCodes.Length - 1

            Dim pz As String = DirPath + "tempImg\" + (i + 1).ToString + ".jpg"
            ' An old file that cannot be deleted keeps its place: that index is skipped and
            ' nothing is downloaded for it.
            If File.Exists(pz) Then
                Try
                    File.Delete(pz)
                Catch
                    Continue For
                End Try
            End If

            BackImgWebPath = "http://www.imagesite.example/allimg/" & imgCodes(i)
            Try
                Dim wRequest As System.Net.WebRequest
                wRequest = Create(BackImgWebPath)    '// 注:Create 是静态方法, 也可以用 Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(strPicUrl) 替代
                Dim myResponse As System.Net.HttpWebResponse = wRequest.GetResponse()  '将网站信息读入响应
                Dim rStream As Stream = myResponse.GetResponseStream()     '保存
                Dim sStream As Stream = New FileStream(pz, FileMode.Create)

                Dim bb(1024) As Byte  '创建1024 byte数组
                Dim osize As Integer = rStream.Read(bb, 0, bb.Length) '本体读入数组
                While osize > 0
                    sStream.Write(bb, 0, osize)
                    osize = rStream.Read(bb, 0, bb.Length)
                End While
                sStream.Close()
                rStream.Close()
                sStream = Nothing
                rStream = Nothing
                '// 关闭输入流继承的 Connection
                wRequest.Abort()
                wRequest = Nothing
                myResponse.Close()
                myResponse = Nothing
                ' FormNet.clickJs goes from 0 to 1 only after the first listed image is saved; a
                ' failure on the first image leaves it at 0.
                If FormNet.clickJs = 0 AndAlso i = 0 Then
                    FormNet.clickJs = 1
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' In 清词丽句 mode, Word.py holds scene strings separated by "/", and each call applies the next
    ''' one through GetTelvivikQj. Without a "/" nothing happens, so a lone scene is never shown.
    ''' </summary>
    Friend Sub DownMusicForeImg()
        If CxFs = "清词丽句" Then
            qqjbl = 0
            Dim qqjInfor As String = Word.py  '"0.jpg,上库,不动|1.jpg,上,不动|2.jpg,中,不动|3.jpg,下,不动"
            If qqjInfor = Nothing OrElse InStr(qqjInfor, "/") = 0 Then
                Exit Sub
            End If
            Dim qqjimgCodes() As String = qqjInfor.Split("/")
            Dim net As String = Nothing
            ' curPage cycles: with three scenes it shows 0, 1, 2, then resets to 0 and ends at 1.
            If curPage <= UBound(qqjimgCodes) Then
                net = qqjimgCodes(curPage)
            Else
                curPage = 0
                net = qqjimgCodes(curPage)
            End If
            curPage += 1
            ' GetTelvivikQj receives one scene string such as "a.gif,中中,不动". The method returns
            ' right after, so the word text and foreground steps below do not run in this mode.
            GetTelvivikQj(net)
            Exit Sub
        End If
        ' TextLockYN stays raised from before GetCzText until the new foreground is set up at the
        ' end of the method.
        TextLockYN = True  '文字
        '加载词义
        Call ModXzch.GetCzText()
        '加载前景，词义相关图片

        '首先查找是否存在已下载的图片，存在则不下载。
        Dim cc As String = Nothing
        Dim sbDone As Boolean
        Dim dhzs As Integer
        ' Finds the first free name among yycz1.gif, yycz2.gif and so on; if yycz3.gif is the
        ' first missing, cc is its path. When all 1000 exist, the loop ends with cc at
        ' yycz1000.gif, which a download then overwrites.
        For i As Integer = 1 To 1000
            cc = DirPath + "tempImg\yycz" + i.ToString + ".gif"
            If File.Exists(cc) = False Then
                Exit For
            End If
        Next
        ' A download is tried only when FormNet.jlMj has more than eleven rows (p > 10) and no
        ' other download is in progress. Int(Rnd() * p) picks a row from 0 to p - 1.
        If NetLinkYN AndAlso FormNet.jlMj IsNot Nothing Then
            Dim p As Integer = FormNet.jlMj.GetLength(0) - 1
            If p > 10 AndAlso seekForeImg = False Then
                seekForeImg = True
                Randomize()
                Dim aa As Integer = Int(Rnd() * p)
                Dim netImgWy As String = FormNet.jlMj(aa, 0)
                Try
                    Dim wRequest As System.Net.HttpWebRequest
                    wRequest = Net.WebRequest.Create(netImgWy)    '// 注:Create 是静态方法, 也可以用 Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(strPicUrl) 替代
                    Dim myResponse As System.Net.HttpWebResponse = wRequest.GetResponse()  '将网站信息读入响应
                    Dim rStream As Stream = myResponse.GetResponseStream()     '保存
                    Dim sStream As Stream = New FileStream(cc, FileMode.Create)

                    Dim bb(1024) As Byte  '创建1024 byte数组
                    Dim osize As Integer = rStream.Read(bb, 0, bb.Length) '本体读入数组
                    While osize > 0
                        sStream.Write(bb, 0, osize)
                        osize = rStream.Read(bb, 0, bb.Length)
                    End While
                    sStream.Close()
                    rStream.Close()
                    sStream = Nothing
                    rStream = Nothing
                    '// 关闭输入流继承的 Connection
                    wRequest.Abort()
                    wRequest = Nothing
                    myResponse.Close()
                    myResponse = Nothing
                    ' sbDone is set only after the whole file is written. Any failure leaves it
                    ' False, and the random cached-file path below is used instead.
                    sbDone = True
                Catch ex As Exception
                End Try
                seekForeImg = False
            End If
        End If
        If sbDone = True Then
            If System.IO.File.Exists(cc) Then
                Dim myFileInfo As IO.FileInfo = New IO.FileInfo(cc)
                ' A file of 500 bytes or less is not loaded, and the 讲课男孩 resource is used
                ' instead. A frame count that cannot be read counts as 1.
                If myFileInfo.Length > 500 Then
                    ForeImg = System.Drawing.Bitmap.FromFile(cc)
                    Try
                        Dim fd As FrameDimension = New FrameDimension(ForeImg.FrameDimensionsList(0))
                        dhzs = ForeImg.GetFrameCount(fd)
                    Catch
                        dhzs = 1
                    End Try
                Else
                    ForeImg = My.Resources.讲课男孩
                    dhzs = 1
                End If
            Else
                ForeImg = My.Resources.讲课男孩
                dhzs = 1
            End If
        Else
            ' Without a fresh download, up to 20 random tries look for an existing yycz1.gif to
            ' yycz10.gif, since Int(Rnd() * 10 + 1) gives 1 to 10. If none is found, the 讲课男孩
            ' resource stays.
            ForeImg = My.Resources.讲课男孩
            dhzs = 1   '设置帧数
            Dim sjn As Integer
            Randomize()
            For m As Integer = 1 To 20
                sjn = Int(Rnd() * 10 + 1)
                cc = DirPath + "tempImg\yycz" + sjn.ToString + ".gif"
                If File.Exists(cc) Then
                    Try
                        ForeImg = System.Drawing.Bitmap.FromFile(cc)
                        Dim fd As FrameDimension = New FrameDimension(ForeImg.FrameDimensionsList(0))
                        dhzs = ForeImg.GetFrameCount(fd)
                    Catch
                        dhzs = 1
                    End Try
                    Exit For
                End If
            Next
        End If

        ' Only single-frame images get MakeTransparent; animated ones are left as they are.
        If dhzs = 1 Then
            ForeImg.MakeTransparent()
        End If
        ' The foreground is placed with fx = panel width - image width - 10 and fy = panel height,
        ' while fy0 = panel height - image height - 1. With a 500-high panel and a 120-high image,
        ' fy starts at 500 and fy0 is 379. ForeMoveWay 缓入 is set alongside.
        FormNet.yxjf = 0
        ForeDhzs = dhzs    '设置帧数
        ForeMoveWay = BackMoveWayLb.缓入
        fw = ForeImg.Width
        fh = ForeImg.Height
        fy0 = MeNet.PanelUp.Height - ForeImg.Height - 1
        fx = MeNet.PanelUp.Width - ForeImg.Width - 10
        ypjd = 0
        fy = MeNet.PanelUp.Height
        CyjlStr = "downok"
        ForeLockYN = False
        qqjbl = 0
        TextLockYN = False
    End Sub
    ''' <summary>
    ''' Loads one of thirteen fixed GIFs into the foreground, downloading it to tempImg\xwxs.gif,
    ''' and centres it on (475, 280). Offline, or while seekImgRun is True, the 讲课男孩 resource is
    ''' used. seekImgRun is the same variable as SeekImgRun in SeekSltImg, because VB names ignore
    ''' case.
    ''' </summary>
    Friend Sub GetGirl()
        Dim TmpImg As New Bitmap(1, 1)
        If seekImgRun = False AndAlso NetLinkYN Then
            seekImgRun = True
            Dim AimageUrl(12) As String
            AimageUrl(0) = " http://www.imagesite.example/allimg/QDRSE_女孩-牛仔裤.gif"
            AimageUrl(1) = "http://www.imagesite.example/allimg/QDRSE_女孩-游戏.gif"
            AimageUrl(2) = "http://www.imagesite.example/allimg/QDRSE_女生-逗猫.gif"
            AimageUrl(3) = "http://www.imagesite.example/allimg/QDRSE_女生-兔子-长发.gif"
            AimageUrl(4) = "http://www.imagesite.example/allimg/QDRSE_少年-英俊-孤傲-孤僻.gif"
            AimageUrl(5) = "http://www.imagesite.example/allimg/QDRSE_少女-爱心.gif"
            AimageUrl(6) = "http://www.imagesite.example/allimg/QDRSE_少女-扮鬼脸.gif"
            AimageUrl(7) = "http://www.imagesite.example/allimg/QDRSE_少女-带猫.gif"
            AimageUrl(8) = "http://www.imagesite.example/allimg/QDRSE_少女-戴伞.gif"
            AimageUrl(9) = "http://www.imagesite.example/allimg/QDRSE_少女-端酒瓶.gif"
            AimageUrl(10) = "http://www.imagesite.example/allimg/QDRSE_少女-围巾.gif"
            AimageUrl(11) = "http://www.imagesite.example/allimg/QDRSE_少女-眨眼.gif"
            AimageUrl(12) = "http://www.imagesite.example/allimg/QDRSE_少女-长袖善舞.gif"
            Randomize()
            ' Rnd() * 12 is rounded, not truncated, when stored in an Integer, so dd ranges from 0
            ' to 12 inclusive. Indices 0 and 12 each come up about half as often as the others.
            Dim dd As Integer = Rnd() * 12
            Dim netUrl As String = AimageUrl(dd)
            Dim massImage As String = DirPath + "tempImg\xwxs.gif"
            ' An existing xwxs.gif is deleted and a fresh one downloaded; the existing file is shown
            ' only when the delete fails.
            If File.Exists(massImage) Then
                Try
                    File.Delete(massImage)
                Catch
                    Try
                        TmpImg = System.Drawing.Bitmap.FromFile(massImage)
                    Catch
                    End Try
                End Try
            End If
            If Not File.Exists(massImage) Then
                Try
                    Dim wc = New System.Net.WebClient()
                    wc.DownloadFile(netUrl, massImage)
                    TmpImg = System.Drawing.Bitmap.FromFile(massImage)
                    wc.Dispose()
                Catch
                    TmpImg = My.Resources.讲课男孩
                End Try
            End If
            seekImgRun = False
        Else
            TmpImg = My.Resources.讲课男孩
        End If
        ' ForeLockYN is raised while ForeImg, fw, fh, ForeDhzs, ForeMoveWay, fx and fy are
        ' replaced.
        ForeLockYN = True
        ForeImg = TmpImg.Clone
        fw = ForeImg.Width
        fh = ForeImg.Height
        Dim fd As FrameDimension = New FrameDimension(ForeImg.FrameDimensionsList(0))
        ForeDhzs = ForeImg.GetFrameCount(fd)
        ForeMoveWay = BackMoveWayLb.原地不动
        ' Centring: a 200×100 image gives fx 375 and fy 230.
        fx = 475 - fw / 2
        fy = 280 - fh / 2
        ForeLockYN = False
        TmpImg.Dispose()
        seekImgRun = False
    End Sub
#End Region
#Region "修饰窗"
    ' 画控制方框
    Friend Function DrawCtrlRect(ByVal wi As Integer, ByVal hi As Integer) As Bitmap
        ' Draws a black frame around a wi × hi bitmap plus eight red 10×10 handles at the corners
        ' and edge midpoints; for wi 100 and hi 60, the middle handles start at x 45 and y 25. The
        ' frame rectangle is one pixel smaller, so its right and bottom lines fall inside the
        ' bitmap.
        Dim tmpImg As Bitmap = New Bitmap(wi, hi)
        Dim graph As Graphics = Graphics.FromImage(tmpImg)
        Dim tmpRect As Rectangle = New Rectangle(0, 0, wi - 1, hi - 1)
        graph.DrawRectangle(Pens.Black, tmpRect)
        Dim wi0 As Integer = 10
        Dim tmpPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        tmpRect = New Rectangle(0, 0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        tmpRect = New Rectangle((wi - wi0) / 2, 0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        tmpRect = New Rectangle(wi - wi0, 0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)

        tmpRect = New Rectangle(0, (hi - wi0) / 2, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        tmpRect = New Rectangle(wi - wi0, (hi - wi0) / 2, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)

        tmpRect = New Rectangle(0, hi - wi0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        tmpRect = New Rectangle((wi - wi0) / 2, hi - wi0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        tmpRect = New Rectangle(wi - wi0, hi - wi0, wi0, wi0)
        tmpPath.AddRectangle(tmpRect)
        graph.FillPath(Brushes.Red, tmpPath)
        graph.Dispose()
        tmpPath.Dispose()
        Return tmpImg
    End Function

#End Region
#Region "绘制渐变的图片"
    ''' <summary>
    ''' Fills an ellipse that spans the shrW × shrH bitmap, shading from clrArray(0) at the centre
    ''' to clrArray(1) at the edge. clrArray needs at least two entries, and only those two are
    ''' used. A clone is returned, so the working bitmap can be disposed here.
    ''' </summary>
    Friend Function DrawGradualImage(ByVal shrW As Short, ByVal shrH As Short, ByVal clrArray() As Color) As System.Drawing.Image
        Dim tmpBitmap As New Bitmap(shrW, shrH)
        Dim bGraphics As Graphics = Graphics.FromImage(tmpBitmap)
        bGraphics.SmoothingMode = SmoothingMode.HighQuality
        Dim tmpRect As New Rectangle(0, 0, shrW, shrH)
        Dim tmpPath As New Drawing2D.GraphicsPath
        tmpPath.AddEllipse(tmpRect)
        Dim pgBrush As New Drawing2D.PathGradientBrush(tmpPath)
        pgBrush.CenterColor = clrArray(0)
        Dim cc() As Color = {clrArray(1)}
        pgBrush.SurroundColors = cc
        bGraphics.FillPath(pgBrush, tmpPath)
        Dim retn As Image = tmpBitmap.Clone
        bGraphics.Dispose()
        tmpBitmap.Dispose()
        tmpPath.Dispose()
        pgBrush.Dispose()
        Return retn
    End Function
#End Region
#Region "氢气球"
    ''' <summary>
    ''' Builds the rain particles. w0 and h0 are first reduced by 20, and the array gets w0 / 10 + 1
    ''' elements, so an 820-wide panel gives 81 drops. Every element holds the same rotated raindrop
    ''' bitmap.
    ''' </summary>
    Friend Sub GetRainArr(ByVal w0 As Single, ByVal h0 As Single)
        w0 = w0 - 20
        h0 = h0 - 20
        Dim cc As Short = w0 / 10
        Randomize()
        ReDim PartImgSz(cc)                    '创建多个类型的树组
        PartImgSz(0).img = DrawRain()
        PartImgSz(0).img = RotateImage(PartImgSz(0).img, 5)
        For i As Integer = 0 To UBound(PartImgSz)
            ' x lies from 10 to 10 + w0 and y from 10 to 60. vx is 2, vy is 10 to 30, and dltL and
            ' dltR sit 50 either side of the starting x.
            PartImgSz(i).x = 10 + Rnd() * w0                'random图片
            PartImgSz(i).y = 10 + Rnd() * 50
            PartImgSz(i).vx = 2
            PartImgSz(i).vy = Rnd() * 20 + 10
            PartImgSz(i).dltR = PartImgSz(i).x + 50
            PartImgSz(i).dltL = PartImgSz(i).x - 50
            PartImgSz(i).img = PartImgSz(0).img
        Next
    End Sub
    ''' <summary>
    ''' Draws imgSource rotated by RotaAngle degrees about the centre of a square canvas whose side
    ''' is the larger of its width and height. The image is placed at the top-left corner before
    ''' turning, so a 3×30 raindrop goes on a 30×30 canvas and turns about (15, 15). imgSource is
    ''' disposed here, so callers must not use it afterwards; Nothing in gives Nothing out.
    ''' </summary>
    Friend Function RotateImage(ByVal imgSource As Bitmap, ByVal RotaAngle As Single) As Bitmap
        ' Mod keeps the sign: 370 becomes 10, and -30 stays -30.
        RotaAngle = RotaAngle Mod 360
        Dim tmpImg As Bitmap = Nothing
        If imgSource Is Nothing Then
            RotateImage = Nothing
            Exit Function
        End If
        Dim wi As Integer = imgSource.Width, hi As Integer = imgSource.Height
        Dim si As Short = IIf(wi > hi, wi, hi)
        Dim bitMap As New Bitmap(si, si)
        '计算其长度和厚度，L是正方形的边长。
        Dim g As Graphics = Graphics.FromImage(bitMap)
        g.TranslateTransform(si / 2, si / 2)
        '移动画笔
        g.RotateTransform(RotaAngle)
        '旋转
        g.TranslateTransform(-si / 2, -si / 2)
        '回到原来的位置
        g.DrawImage(imgSource, 0, 0)
        tmpImg = bitMap.Clone()
        g.Dispose()
        bitMap.Dispose()
        imgSource.Dispose()
        RotateImage = tmpImg
    End Function
    ''' <summary>
    ''' Draws a 3×30 raindrop. The ellipse is 4 wide, so its right edge falls outside the bitmap,
    ''' and the white fades from alpha 180 at the centre to alpha 10 at the edge.
    ''' </summary>
    Friend Function DrawRain() As System.Drawing.Bitmap
        Dim outBitMap As New Bitmap(3, 30)
        Dim bGraphics As Graphics = Graphics.FromImage(outBitMap)
        Dim tmpPath As New Drawing2D.GraphicsPath
        tmpPath.AddEllipse(0, 0, 4, 30)
        Dim pgBrush As New Drawing2D.PathGradientBrush(tmpPath)
        Dim cc As Color = Color.White
        pgBrush.CenterColor = Color.FromArgb(180, cc)
        Dim dd() As Color = {Color.FromArgb(10, cc)}
        pgBrush.SurroundColors = dd
        bGraphics.FillEllipse(pgBrush, 0, 0, 4, 30)
        bGraphics.Dispose()
        tmpPath.Dispose()
        pgBrush.Dispose()
        DrawRain = outBitMap
    End Function
#End Region
#Region "火"
    ''' <summary>
    ''' Sizes PartImgSz to 21 slots and sets the first slot: vx 0 and vy 7. After w0 and h0 are
    ''' reduced by 20, dltL is a whole number from 10 up to below w0 - 10, and dltR from 10 up to
    ''' below h0 - 10.
    ''' </summary>
    Friend Sub GetFireArr(ByVal w0 As Single, ByVal h0 As Single)
        '火把，一移动。
        '星星，向上
        '光芒四射 方向。
        w0 = w0 - 20
        h0 = h0 - 20
        Dim cc(1) As Color
        Randomize()
        ReDim PartImgSz(20)
        PartImgSz(0).vx = 0
        PartImgSz(0).vy = 7 '向上
        PartImgSz(0).dltL = Int(Rnd() * (w0 - 20) + 10)  ' x 轴随机点
        PartImgSz(0).dltR = Int(Rnd() * (h0 - 20) + 10)  ' h 轴随机点
        ' b is 0 to 3, one value for each of the four star resources.
        Dim b As Integer = Int(Rnd() * 4)
        For i As Integer = 0 To UBound(PartImgSz)
            Select Case b
                Case 0
                    PartImgSz(0).img = My.Resources.红星
                Case 1
                    PartImgSz(0).img = My.Resources.黄星
                Case 2
                    PartImgSz(0).img = My.Resources.绿星
                Case 3
                    PartImgSz(0).img = My.Resources.青星
            End Select
        Next

    End Sub
#End Region
#Region "雪"
    ''' <summary>
    ''' Snow: w0 / 6 + 1 flakes after w0 is reduced by 20, all starting at y 0. Element 0 gets a
    ''' 10×10 white flake from DrawGradualImage.
    ''' </summary>
    Friend Sub GetSnowArr(ByVal w0 As Single, ByVal h0 As Single)
        w0 = w0 - 20
        h0 = h0 - 20
        Randomize()
        Dim cc As Short = w0 / 6
        ReDim PartImgSz(cc)                    '创建多个类型的树组
        Dim cc1(1) As Color
        cc1(0) = Color.White
        cc1(1) = Color.FromArgb(10, 200, 200, 200)
        PartImgSz(0).img = DrawGradualImage(10, 10, cc1)
        For i As Integer = 0 To UBound(PartImgSz)
            PartImgSz(i).x = 10 + Rnd() * w0             '雪花数字初始值随机
            PartImgSz(i).y = 0                           '随机点
            ' Math.Sign(Rnd() - 0.3) is +1 for about 70% of flakes and -1 for the rest, so most vx
            ' values are positive, with a magnitude up to 2. vy is 2 to 10.
            PartImgSz(i).vx = 2 * Rnd() * Math.Sign(Rnd() - 0.3)
            PartImgSz(i).vy = Rnd() * 8 + 2
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
        Next
    End Sub
#End Region
#Region "环形球"
    ''' <summary>
    ''' Builds h0 / 15 + 1 small glowing balls. Each starts at x -40 and a y from 20 to h0 + 20,
    ''' with vx 2 to 22 and vy 0. One of three palettes paints five ball images of sizes 3, 5, 10, 8
    ''' and 5, and every branch replaces the 2×2 placeholders.
    ''' </summary>
    Friend Sub GetHxBallArr(ByVal w0 As Single, ByVal h0 As Single)
        '十几个球，内，外径有大小不行，颜色不同
        '3个红点，外线 
        '6个绿点,外线
        '10个橘色球，外线有效
        '8个橙色球有品字外线
        '5个黄色球
        Dim a1 As Bitmap = New Bitmap(2, 2)
        Dim a2 As Bitmap = New Bitmap(2, 2)
        Dim a3 As Bitmap = New Bitmap(2, 2)
        Dim a4 As Bitmap = New Bitmap(2, 2)
        Dim a5 As Bitmap = New Bitmap(2, 2)
        Randomize()
        Dim cc1(1) As Color, a22(1) As Color, a33(1) As Color, _
        a44(1) As Color, a55(1) As Color
        Dim cc As Short = h0 / 15
        ReDim PartImgSz(cc)
        Dim dd As Integer = Int(Rnd() * 20)
        Dim bitL() As Bitmap
        ' dd is 0 to 19, so palettes 0 and 1 each come up 7 times in 20, and the all-white palette
        ' 2 comes up 6 times.
        If dd Mod 3 = 0 Then
            cc1(0) = Color.Red
            cc1(1) = Color.White
            a1 = DrawGradualImage(3, 3, cc1)
            a22(0) = Color.Green
            a22(1) = Color.Yellow
            a2 = DrawGradualImage(5, 5, a22)
            a33(0) = Color.Yellow
            a33(1) = Color.OrangeRed
            a3 = DrawGradualImage(10, 10, a33)
            a44(0) = Color.LimeGreen
            a44(1) = Color.Orange
            a4 = DrawGradualImage(8, 8, a44)
            a55(0) = Color.Blue
            a55(1) = Color.Wheat
            a5 = DrawGradualImage(5, 5, a55)
            Erase cc1
            Erase a22
            Erase a33
            Erase a44
            Erase a55
        ElseIf dd Mod 3 = 1 Then
            cc1(0) = Color.Red
            cc1(1) = Color.FromArgb(50, 255, 0, 0)
            a1 = DrawGradualImage(3, 3, cc1)
            a22(0) = Color.Green
            a22(1) = Color.FromArgb(50, 0, 255, 0)
            a2 = DrawGradualImage(5, 5, a22)
            a33(0) = Color.Yellow
            a33(1) = Color.FromArgb(80, Color.Yellow)
            a3 = DrawGradualImage(10, 10, a33)
            a44(0) = Color.LimeGreen
            a44(1) = Color.FromArgb(50, Color.LimeGreen)
            a4 = DrawGradualImage(8, 8, a44)
            a55(0) = Color.Blue
            a55(1) = Color.FromArgb(50, Color.Blue)
            a5 = DrawGradualImage(5, 5, a55)
            Erase cc1
            Erase a22
            Erase a33
            Erase a44
            Erase a55
        ElseIf dd Mod 3 = 2 Then
            cc1(0) = Color.White
            cc1(1) = Color.FromArgb(10, Color.White)
            a1 = DrawGradualImage(3, 3, cc1)
            a22(0) = Color.White
            a22(1) = Color.FromArgb(10, Color.White)
            a2 = DrawGradualImage(5, 5, a22)
            a33(0) = Color.White
            a33(1) = Color.FromArgb(10, Color.White)
            a3 = DrawGradualImage(10, 10, a33)
            a44(0) = Color.White
            a44(1) = Color.FromArgb(10, Color.White)
            a4 = DrawGradualImage(8, 8, a44)
            a55(0) = Color.White
            a55(1) = Color.FromArgb(10, Color.White)
            a5 = DrawGradualImage(5, 5, a55)
            Erase cc1
            Erase a22
            Erase a33
            Erase a44
            Erase a55
        End If
        bitL = {a1, a2, a3, a4, a5}
        For i As Integer = 0 To cc
            PartImgSz(i).x = -40
            PartImgSz(i).y = Int(Rnd() * h0 + 20)
            PartImgSz(i).vx = Rnd() * 20 + 2
            PartImgSz(i).vy = 0
            PartImgSz(i).dltR = 0
            PartImgSz(i).dltL = 0
            Try
                ' Rnd() * 5 rounds to an index from 0 to 5; 5 is out of range, and the Catch maps
                ' it to bitL(0). Index 0 thus covers 0 to 0.5 plus 4.5 to 5, a width of 1 like
                ' every other index, so all five images are about equally likely.
                PartImgSz(i).img = bitL(Rnd() * 5)
            Catch ex As Exception
                PartImgSz(i).img = bitL(0)
            End Try
        Next
        Erase bitL
    End Sub
#End Region
#Region "向日葵"
    ''' <summary>
    ''' Builds an eight-petal flower in a shrW square. One petal is two Bézier curves through seven
    ''' points, filled from clrArray(0) to clrArray(1). Seven rotated copies are made, all eight are
    ''' drawn together, and a round core shaded from clrArray(1) to clrArray(2) is added, so
    ''' clrArray needs three entries.
    ''' </summary>
    Friend Function DrawFlower(ByVal shrW As Short, ByVal clrArray() As Color) As System.Drawing.Image
        Dim tmpBitmap As New Bitmap(shrW, shrW)
        Dim bGraphics As Graphics = Graphics.FromImage(tmpBitmap)
        bGraphics.SmoothingMode = SmoothingMode.HighQuality
        Dim petalImgArr(7) As Image
        Dim p1 As New PointF(0, shrW / 2)                 '向日葵速写，八个片叶子变形，七个控制。
        Dim p2 As New PointF(shrW / 12, shrW * 9 / 12)
        Dim p3 As New PointF(shrW / 4, shrW * 7 / 12)
        Dim p4 As New PointF(shrW * 5 / 12, shrW / 2)
        Dim p5 As New PointF(shrW / 4, shrW * 5 / 12)
        Dim p6 As New PointF(shrW / 12, shrW / 4)
        Dim p7 As PointF = p1
        Dim myP() As PointF = {p1, p2, p3, p4, p5, p6, p7}
        Dim tmpPath As New Drawing2D.GraphicsPath
        tmpPath.AddBeziers(myP)
        Dim pgBrush As New Drawing2D.PathGradientBrush(tmpPath)
        pgBrush.CenterColor = clrArray(0)
        pgBrush.CenterPoint = New Point((shrW \ 12), shrW \ 2)
        Dim cc() As Color = {clrArray(1)}
        pgBrush.SurroundColors = cc
        bGraphics.FillPath(pgBrush, tmpPath)
        petalImgArr(0) = tmpBitmap.Clone
        Dim cwz As Byte = 1

        Dim cc2 As Short
        ' The translate-rotate-translate calls add to the transform already on bGraphics, so the
        ' turns accumulate: 45, 135, 270, 450, 675, 945 and 1260 degrees. Modulo 360 these are 45,
        ' 135, 270, 90, 315, 225 and 180, which with the unrotated petal 0 cover all eight
        ' multiples of 45.
        For cc2 = 45 To 315 Step 45
            bGraphics.TranslateTransform(shrW / 2, shrW / 2)
            bGraphics.RotateTransform(cc2)
            bGraphics.TranslateTransform(-shrW / 2, -shrW / 2)
            bGraphics.Clear(Color.FromArgb(0, 0, 0, 0))
            bGraphics.DrawImage(petalImgArr(0), 0, 0)
            petalImgArr(cwz) = tmpBitmap.Clone()
            cwz += 1
        Next

        ' The final drawing still carries the accumulated 1260°, that is 180°, turn about the
        ' centre; the eight petals and the centred core look the same under it.
        bGraphics.Clear(Color.FromArgb(0, 0, 0, 0))
        For cc3 As Byte = 0 To 7
            bGraphics.DrawImage(petalImgArr(cc3), 0, 0)
        Next


        '画花心
        Dim corePath As New Drawing2D.GraphicsPath
        ' The core square starts at 5/12 of shrW and is shrW / 6 wide, so its centre is exactly
        ' shrW / 2.
        corePath.AddEllipse(New Rectangle(shrW * 5 / 12, shrW * 5 / 12, shrW / 6, shrW / 6))
        pgBrush = New Drawing2D.PathGradientBrush(corePath)
        pgBrush.CenterColor = clrArray(1)
        Dim dd() As Color = {clrArray(2)}
        pgBrush.SurroundColors = dd
        bGraphics.FillPath(pgBrush, corePath)

        Dim retn As Image = tmpBitmap.Clone
        bGraphics.Dispose()
        tmpBitmap.Dispose()
        tmpPath.Dispose()
        corePath.Dispose()
        petalImgArr = Nothing
        myP = Nothing
        cc = Nothing
        dd = Nothing
        Return retn
    End Function
    ''' <summary>
    ''' Draws a five-lobed flower on an 80×80 bitmap with its centre at (30, 30). The w argument is
    ''' overwritten with 60, so every call gives the same image.
    ''' </summary>
    Friend Function Flower(ByVal w As Integer) As Bitmap  '向日葵
        w = 60
        Dim flowerImg As New Bitmap(w + 20, w + 20)
        Dim g As Graphics = Graphics.FromImage(flowerImg)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TranslateTransform(w / 2, w / 2)

        Dim c1(5) As Point, c2(5) As Point, c3(10) As Point, d1(19) As Point
        Dim x1, y1, r As Integer

        'first Petal
        For r = 0 To 360 Step 72
            ' Outer points lie at radius 30 every 72°, starting at 0°; the sixth pass, at 360°,
            ' repeats c1(0) into c1(5).
            x1 = 1 * (w - 30) * Math.Cos(r * Math.PI / 180)
            y1 = 1 * (w - 30) * Math.Sin(r * Math.PI / 180)
            c1(r / 72) = New Point(x1, y1)
        Next
        'second Petal
        For r = 18 To 378 Step 36
            ' Eleven points lie at radius 25, from 18° in 36° steps; c3(10), at 378°, repeats
            ' c3(0).
            x1 = 1 * (w - 35) * Math.Cos(r * Math.PI / 180)
            y1 = 1 * (w - 35) * Math.Sin(r * Math.PI / 180)
            c3((r - 18) / 36) = New Point(x1, y1)
        Next
        'Last Petal
        For r = 36 To 396 Step 72
            ' Inner points lie at radius 15, from 36° every 72°.
            x1 = 1 * (w - 45) * Math.Cos(r * Math.PI / 180)
            y1 = 1 * (w - 45) * Math.Sin(r * Math.PI / 180)
            c2((r - 36) / 72) = New Point(x1, y1)
        Next

        'fill array
        For r = 0 To 4
            ' d1 runs outer, middle, inner, middle for each lobe. For r = 0 the angles are 0°,
            ' 18°, 36° and 54° at radii 30, 25, 15 and 25, so the closed curve swings out and in
            ' five times.
            d1(r * 4) = c1(r)
            d1(r * 4 + 1) = c3(r * 2)
            d1(r * 4 + 2) = c2(r)
            d1(r * 4 + 3) = c3(r * 2 + 1)
        Next
        Dim path As New GraphicsPath
        path.AddClosedCurve(d1, 0.7)

        Dim brush As New PathGradientBrush(path)
        Dim c() As Color = {Color.FromArgb(255, 255, 0, 255)}
        brush.CenterColor = Color.FromArgb(255, 255, 192, 203)
        brush.SurroundColors = c

        g.FillPath(brush, path)

        'core
        Dim r1 As Integer = 8
        ' c3 is reused for the core: eleven points at radius 8, with ten yellow lines drawn from
        ' the first ten of them to the centre.
        For r = 0 To 360 Step 36
            x1 = 1 * r1 * Math.Cos(r * Math.PI / 180)
            y1 = 1 * r1 * Math.Sin(r * Math.PI / 180)
            c3(r / 36) = New Point(x1, y1)
        Next
        Dim myPen As New Pen(Color.Yellow, 2)
        myPen.StartCap = Drawing2D.LineCap.RoundAnchor
        For r = 0 To 9
            g.DrawLine(myPen, c3(r), New Point(0, 0))
        Next

        g.Dispose()
        path.Dispose()
        brush.Dispose()
        myPen.Dispose()
        Erase c1
        Erase c2
        Erase c3
        Erase c
        Return flowerImg
    End Function
#End Region
#Region "心"
    ''' <summary>
    ''' Builds w0 / 20 + 1 hearts after w0 is reduced by 20. Each starts at y = SCREEN_H - 50 with a
    ''' vy from -1 to -5, so y decreases. Each heart gets its own bitmap: WW is 20 to 20 + w0 / 10,
    ''' and the heart is WW * 3 / 2 wide by WW high, so WW 40 gives 60×40.
    ''' </summary>
    Friend Sub GetHeartArr(ByVal w0 As Single, ByVal h0 As Single)
        '5个红心，10个粉红心
        Dim WW As Short = 40
        w0 -= 20
        h0 -= 20
        Dim cc As Short = w0 / 20
        ReDim PartImgSz(cc)
        Randomize()
        Dim clr1 As Color = Color.Red
        Dim clr2 As Color = Color.FromArgb(50, 255, 0, 0)

        For i As Integer = 0 To cc
            PartImgSz(i).x = 10 + Rnd() * w0                'random图片
            PartImgSz(i).y = SCREEN_H - 50
            PartImgSz(i).vx = Rnd() * 2 * Math.Sign(Rnd() - 0.3)
            PartImgSz(i).vy = -(Rnd() * 4 + 1)              '向上
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
            WW = Rnd() * w0 / 10 + 20
            PartImgSz(i).img = DrawHeart(WW * 3 / 2, WW, clr1, clr2)
        Next
    End Sub
    ''' <summary>
    ''' The thirteen points form four cubic Bézier segments that start and end at P1, the top-centre
    ''' point, with p7 at the bottom tip. The path is shaded from clr1 at its centre to clr2 at its
    ''' edge.
    ''' </summary>
    Friend Function DrawHeart(ByVal w As Short, ByVal h As Short, ByVal clr1 As Color, ByVal clr2 As Color) As Bitmap
        Dim heartImg As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(heartImg)
        Dim brush As Drawing2D.PathGradientBrush
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim P1 As New PointF(w / 2, h / 5)
        Dim p2 As New PointF(w * 3 / 8, h / 10)
        Dim p3 As New PointF(w / 4, 0)
        Dim p4 As New PointF(w / 8, h / 5)
        Dim p5 As New PointF(0, h / 3)
        Dim p6 As New PointF(w / 4, h * 4 / 5)
        Dim p7 As New PointF(w / 2, h)
        Dim p8 As New PointF(w * 3 / 4, h * 4 / 5)
        Dim p9 As New PointF(w, h / 3)
        Dim p10 As New PointF(w * 7 / 8, h / 5)
        Dim p11 As New PointF(w * 3 / 4, 0)
        Dim p12 As New PointF(w * 5 / 8, h / 10)
        Dim p13 As PointF = P1 '第十三点和第one点相同。
        Dim myP() As PointF = {P1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13}
        Dim tmpPath As New Drawing2D.GraphicsPath
        tmpPath.AddBeziers(myP)
        brush = New Drawing2D.PathGradientBrush(tmpPath)
        brush.CenterColor = clr1
        Dim c() As Color = {clr2}
        brush.SurroundColors = c
        g.FillPath(brush, tmpPath)
        g.Dispose()
        tmpPath.Dispose()
        brush.Dispose()
        Erase myP
        Erase c
        Return heartImg
    End Function
#End Region
#Region "气球"
    ''' <summary>
    ''' Bubbles use the same count and starting y as GetHeartArr, with vy from -2 to -6 and vx
    ''' between -1 and 1, mostly positive. wz = Rnd() * 6 rounds to 0 to 6, so all seven colours
    ''' occur, with Red and Yellow about half as often as the rest. Diameters are 30 to 30 + w0 /
    ''' 10.
    ''' </summary>
    Friend Sub GetBallArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim WW As Short = 60
        w0 -= 20
        h0 -= 20
        Dim cc As Short = w0 / 20
        ReDim PartImgSz(cc)
        Randomize()
        Dim wz As Short = 0
        Dim colorArr() As Color = {Color.Red, Color.Green, Color.Blue, _
                                    Color.Aqua, Color.Magenta, Color.Lime, Color.Yellow}
        For i As Integer = 0 To cc
            PartImgSz(i).x = 10 + Rnd() * w0                'random图片
            PartImgSz(i).y = SCREEN_H - 50
            PartImgSz(i).vx = Rnd() * Math.Sign(Rnd() - 0.3)
            PartImgSz(i).vy = -(Rnd() * 4 + 2)              '向上
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
            wz = Rnd() * 6
            WW = CInt(Rnd() * w0 / 10) + 30
            PartImgSz(i).img = DrawBubble(WW, WW, colorArr(wz))
        Next
        Erase colorArr
    End Sub
    ''' <summary>
    ''' For a PathGradientBrush, blend position 0 is the ellipse edge and 1 is its centre. The rim
    ''' is white at alpha 100, turns to clr at alpha 100 by 4%, fades to alpha 40 at 10%, and is
    ''' fully transparent from 15% inward, leaving a see-through middle.
    ''' </summary>
    Friend Function DrawBubble(ByVal w As Short, ByVal h As Short, ByVal clr As Color) As Bitmap
        Dim tmpImg As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(tmpImg)
        Dim clr1 As Color = Color.FromArgb(100, 255, 255, 255)
        Dim clr2 As Color = Color.FromArgb(100, clr.R, clr.G, clr.B)
        Dim clr3 As Color = Color.FromArgb(40, clr.R, clr.G, clr.B)
        Dim clr4 As Color = Color.FromArgb(0, 255, 255, 255)
        Dim colorArr() As Color = {clr1, clr2, clr3, clr4, clr4}
        Dim blend As Drawing2D.ColorBlend
        Dim positionArr() As Single = {0, 0.04, 0.1, 0.15, 1.0}
        blend = New Drawing2D.ColorBlend
        blend.Positions = positionArr
        blend.Colors = colorArr

        Dim myPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        Dim RR As Rectangle = New Rectangle(0, 0, w, h)
        myPath.AddEllipse(RR)
        Dim gradient As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(myPath)
        gradient.InterpolationColors = blend
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.FillPath(gradient, myPath)
        Dim myPath2 As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' The highlight ellipse is w/8 × w/4 at (w/4, -10), transparent at its edge and opaque
        ' white from 30% inward. RotateTransform(40) turns it about the bitmap origin: for w 60,
        ' its centre at about (19, -2.5) moves to about (16, 10), inside the bubble.
        Dim rr2 As Rectangle = New Rectangle(w / 4, -10, w / 8, w / 4)
        myPath2.AddEllipse(rr2)
        gradient = New Drawing2D.PathGradientBrush(myPath2)
        clr1 = Color.FromArgb(255, 255, 255, 255)
        clr2 = Color.FromArgb(0, 255, 255, 255)
        Dim colorArr2() As Color = {clr2, clr1, clr1, clr1}
        Dim positionArr2() As Single = {0, 0.3, 0.5, 1.0}
        Dim ss As Drawing2D.ColorBlend = New Drawing2D.ColorBlend()
        ss.Positions = positionArr2
        ss.Colors = colorArr2
        gradient = New Drawing2D.PathGradientBrush(myPath2)
        gradient.InterpolationColors = ss
        g.RotateTransform(40)
        g.FillPath(gradient, myPath2)
        g.Dispose()
        gradient.Dispose()
        myPath.Dispose()
        myPath2.Dispose()
        Erase colorArr
        Erase colorArr2
        Erase positionArr
        Erase positionArr2
        Return tmpImg
    End Function
#End Region

#Region "立体词组"

    ''' <summary>
    ''' Draws extruded text. strWord, after CmFh, becomes a path that is shifted by a growing amount
    ''' and filled again and again in a red that brightens, and the last copy is filled white. The
    ''' bitmap is 50 pixels wider than the measured text to leave room for the shift.
    ''' </summary>
    Public Function Draw3Wwz(ByVal strWord As String, ByVal wzFont As Font) As Bitmap
        strWord = CmFh(strWord)
        Dim sSize As SizeF = GetWordSize(strWord, wzFont)
        Dim retnBitmap As New Bitmap(CInt(sSize.Width + 50), CInt(sSize.Height))
        Dim myG As Graphics = Graphics.FromImage(retnBitmap)
        myG.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim bc As SolidBrush = Nothing
        myG.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        myG.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim myPath As New Drawing2D.GraphicsPath
        Dim stf As New StringFormat()
        Dim s1 As New FontFamily(wzFont.Name)
        myPath.AddString(strWord, s1, CInt(wzFont.Style), wzFont.Size, New Point(0, 0), stf)
        Dim pf As PointF() = myPath.PathPoints
        Dim types As Byte() = myPath.PathTypes
        Dim dGraph As Drawing2D.GraphicsPath = Nothing
        Dim c As Color
        Dim ffx As Single
        ' ffx is 0.1 on a 1024×768 screen and 0.14 on any other screen, which gives a deeper
        ' extrusion.
        If SCREEN_W = 1024 AndAlso SCREEN_H = 768 Then
            ffx = 0.1
        Else
            ffx = 0.14
        End If
        ' The shift adds up, because pass i moves every point by a further i. After the passes for
        ' 0, 0.001, …, 0.1, the text has moved about 0.001 × 5050 ≈ 5 pixels, or about 9.9 with
        ' the 0.14 limit. Red runs from 105 up to about 205 or 245.
        For i As Single = 0 To ffx Step 0.001
            For j As Integer = 0 To myPath.PointCount - 1
                pf(j).Y += i
                pf(j).X += i
            Next
            dGraph = New Drawing2D.GraphicsPath(pf, types)
            c = Color.FromArgb(255, CInt(105 + i * 1000), 0, 0)
            bc = New SolidBrush(c)
            myG.FillPath(bc, dGraph)
        Next

        ' dGraph holds the last and furthest-shifted path, so the white face sits on top of all
        ' the red layers.
        myG.FillPath(Brushes.White, dGraph)

        myG.Dispose()
        dGraph.Dispose()
        s1.Dispose()
        stf.Dispose()
        myPath.Dispose()
        bc.Dispose()
        Return retnBitmap
    End Function

#End Region

#Region "在桌面上画文字"
    ''' <summary>
    ''' Draws text on the Graphics taken from API.GetDC(0). A translucent blue box, the text size
    ''' plus 10 each way, goes at (x, y), then white 宋体 12 text inset by 5. Any error is swallowed.
    ''' </summary>
    Friend Sub drawWzInZm(ByVal text As String, ByVal x As Integer, ByVal y As Integer)
        Try
            Dim pG As Graphics, Brush As SolidBrush
            Dim stf As StringFormat
            pG = Graphics.FromHdc(API.GetDC(0))
            stf = New StringFormat
            stf.Alignment = StringAlignment.Near
            Brush = New SolidBrush(Color.FromArgb(80, 0, 0, 255))
            Dim sSize As SizeF = GetWordSize(text, New Font("宋体", 12))
            pG.FillRectangle(Brush, New Rectangle(x, y, sSize.Width + 10, sSize.Height + 10))
            pG.DrawString(text, New Font("宋体", 12), Brushes.White, x + 5, y + 5, stf)
            pG.Dispose()
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Module
