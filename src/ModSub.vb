Imports System.Text
Imports System.Drawing.Text
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Net
Imports System.Xml
Imports System.Data.OleDb
Imports System.Web

''' <summary>
''' Shared helpers for the main window MeNet and the FormNet globals. DataSeek loads query results
''' from the encrypted Access files into the shared MdbTable and MdbRow, and most lookups here
''' decrypt the CY column with DcJmJmZf. Generated HTML is written under DirPath and shown in
''' MeNet.WebBrowser1, and the three *Mode subs rearrange the window.
''' </summary>
Module ModSub

    Private Delegate Sub SetFormTitle(ByVal str As String)
    Public timerJs As Integer
    ''' <summary>
    ''' A single WebClient serves DownBackImgForUrl. It is declared WithEvents so its completion
    ''' events can be handled with Handles clauses. WebClient refuses a second asynchronous
    ''' operation while one is running, so overlapping calls raise NotSupportedException.
    ''' </summary>
    Private WithEvents myWebclient As New WebClient()
    ''' <summary>
    ''' Writes SzcySz as an HTML page and shows it in WebBrowser1. When the first entry ends in an
    ''' audio extension, every entry becomes a self-linking text line; otherwise entries become
    ''' 80x60 thumbnails laid out two per table row with numbered labels. SzcySz must be filled
    ''' first, as GetBaiduImg does before calling here. The cursor is DhGb while working and is set
    ''' back to the arrow on both exits shown.
    ''' </summary>
    Friend Sub GetImgWebPage()
        MeNet.Cursor = New Cursor(DhGb)
        Dim stb As New StringBuilder(2048, 102400)
        Dim strFx As String
        ' Only the last three characters of the first entry choose the layout for the whole list.
        ' They are upper-cased, so "song.mp3" and "SONG.MP3" both give "MP3"; an entry shorter
        ' than three characters is taken whole.
        strFx = UCase(Microsoft.VisualBasic.Right(SzcySz(0), 3))
        stb.Append("<html>" & vbCrLf)
        stb.Append("<head>" & vbCrLf)
        stb.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">" & vbCrLf)
        stb.Append("<title>媒体浏览</title>" & vbCrLf)
        stb.Append("<style fprolloverstyle>A:hover {color: #FF0000; font-weight: bold}</style>" & vbCrLf)
        stb.Append("<meta name=""VI60_defaultClientScript"" content=""VBScript"">" & vbCrLf)
        stb.Append("<p style=""margin-top: 0; margin-bottom: 0"" align=""left""><input type=""button"" value=""关闭"" name=""B212""></p>" & vbCrLf)
        stb.Append("<hr>" & vbCrLf)

        stb.Append("</head>" & vbCrLf)
        ' Audio lists get a 10-pixel left margin, image grids none.
        If strFx = "WMA" Or strFx = "MP3" Or strFx = "WAV" Or strFx = "MID" Then
            stb.Append("<body bgcolor=""#A5DDE7""   topmargin=""0"" leftmargin=""10""  link=""#000000"">")
        Else
            stb.Append("<body bgcolor=""#A5DDE7""   topmargin=""0"" leftmargin=""0""  link=""#000000"">")
        End If

        stb.Append("<p style=""margin-top: 3px; margin-bottom: 0""<p style=""margin-top: 3px; margin-bottom: 0"">")
        Try
            '此处用来显示图片，其它类型为了效果。
            If strFx = "WMA" Or strFx = "MP3" Or strFx = "WAV" Or strFx = "MID" Then
                ' The encoded name serves as anchor name, link target and visible text, so
                ' clicking a line only jumps to itself on the same page.
                For k As Integer = 0 To SzcySz.Length - 1
                    Dim strMc As String = WebUtility.HtmlEncode(SzcySz(k))
                    stb.Append("<p><a name=""" & strMc & """ href=""#" & strMc & """><font size=""2"">" & strMc & "</font></a></p>" & vbCrLf)
                Next
            Else
                ' Entries are consumed in pairs k and k+1. With an odd count the last one falls
                ' outside the Step 2 range: five entries give k = 0 and 2, showing entries 0 to 3.
                For k As Integer = 0 To SzcySz.Length - 2 Step 2
                    stb.Append("<table border=""1"" width=""15%"" cellspacing=""1"">")
                    stb.Append("<tr>")
                    stb.Append("<td width=""89"">" & vbTab & "<p style=""margin-top: 0; margin-bottom: 0""><font size=""2"">")
                    stb.Append("<img border=""0"" src=""" & WebUtility.HtmlEncode(SzcySz(k)) & """ width=""80"" height=""60""></a></font></p>")
                    ' Labels are the last three characters of "00" plus the index: k = 7 gives
                    ' "007", k = 12 gives "0012" cut to "012", and k = 123 gives "123".
                    Dim StrName As String = Microsoft.VisualBasic.Right("00" & k.ToString, 3)
                    stb.Append("<p style=""margin-top: 0; margin-bottom: 0""><a name=""图片" & StrName & """ href=""#图片" & StrName & """><font size=""2"">图片" & StrName & "</font></a></td>")
                    stb.Append("<td><p style=""margin-top: 0; margin-bottom: 0""> <font size=""2"">")
                    stb.Append("<img border=""0"" src=""" & WebUtility.HtmlEncode(SzcySz(k + 1)) & """ width=""80"" height=""60""></a></font></p>")
                    StrName = Microsoft.VisualBasic.Right("00" & CStr(k + 1), 3)
                    stb.Append("<p style=""margin-top: 0; margin-bottom: 0""><a name=""图片" & StrName & """ href=""#图片" & StrName & """><font size=""2"">图片" & StrName & "</font></a></td>")
                    stb.Append("</tr>")
                    stb.Append("")
                    stb.Append("")
                    stb.Append("")
                    stb.Append("")
                Next
                stb.Append("</table>")
            End If
        Catch ex As Exception
            ' If building the markup throws, no page is written and the cursor is restored before
            ' leaving.
            MeNet.Cursor = Cursors.Arrow
            Exit Sub
        End Try

        stb.Append("</p>" & vbCrLf)
        stb.Append("</body>" & vbCrLf)
        stb.Append("</html>" & vbCrLf)

        Dim Path As String = Nothing
        ' Picks the first unused name from tphtm1.htm to tphtm1000.htm in tempImg, so an earlier
        ' page still on screen is not overwritten. If all 1000 exist, the loop ends on
        ' tphtm1000.htm and FileMode.Create truncates it. ClearTempImg empties this folder so
        ' numbering restarts at 1.
        For i As Integer = 1 To 1000
            Path = DirPath & "tempImg\tphtm" & i & ".htm"
            If Not File.Exists(Path) Then Exit For
        Next
        ' The writer is flushed and both streams closed before navigating, so the browser reads
        ' the complete file.
        Dim fs As New FileStream(Path, FileMode.Create)
        Dim sw As New StreamWriter(fs, System.Text.Encoding.UTF8)
        sw.Write(stb.ToString())
        sw.Flush()
        sw.Close()
        fs.Close()
        If File.Exists(Path) Then
            MeNet.WebBrowser1.Navigate(Path)
            MeNet.WebBrowser1.Visible = True
        End If

        MeNet.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Shows text as a small page over TreeView2. The part up to and including the first full-width
    ''' colon becomes the heading and the rest the body: "标题：内容" gives heading "标题：" and body "内容".
    ''' Without that colon InStr returns 0, so the heading is empty and the whole text is the body.
    ''' </summary>
    Friend Sub ShowHelpWeb(ByVal text As String)


        Dim strmc As String
        strmc = Mid(text, 1, InStr(text, "："))
        text = Mid$(text, InStr(text, "：") + 1)
        Dim htmlText As String = "<html>"
        htmlText = htmlText & vbCrLf & "<head>"
        htmlText = htmlText & vbCrLf & "<meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312"">"
        htmlText = htmlText & vbCrLf & "<title>提示</title>"
        htmlText = htmlText & vbCrLf & "</head>"
        htmlText = htmlText & vbCrLf & "<body bgcolor=""#A5DDE7"">"
        htmlText = htmlText & vbCrLf & "<p style = ""margin-top: 0; margin-bottom: 0""><Font size=""3"">" & strmc & "</font></p>"
        htmlText = htmlText & vbCrLf & "<p >  </p>"

        htmlText = htmlText & vbCrLf & "<p style = ""margin-top: 0; margin-bottom: 0""><Font size=""2"">" & text & "</font></p>"
        htmlText = htmlText & vbCrLf & "</body>"
        htmlText = htmlText & vbCrLf & "</html>"

        ' One fixed file, data\ts.htm, is deleted and rewritten on each call, so only the latest
        ' message exists on disk.
        Dim Path As String = DirPath & "data\ts.htm"
        If File.Exists(Path) Then File.Delete(Path)
        Dim fs As New FileStream(Path, FileMode.Create)
        Dim sw As New StreamWriter(fs, System.Text.Encoding.UTF8)
        sw.Write(htmlText)
        sw.Flush()
        sw.Close()
        fs.Close()
        If File.Exists(Path) Then
            ' The browser takes TreeView2's place and size so the message covers that list.
            MeNet.WebBrowser1.Location = MeNet.TreeView2.Location
            MeNet.WebBrowser1.Size = MeNet.TreeView2.Size
            MeNet.WebBrowser1.Navigate(Path)
            MeNet.WebBrowser1.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Fills FormNet.jlMj with up to ten random sentence records from hzck whose second halves all
    ''' start with different characters. It then sets FormNet.ylWz to ten evenly spaced positions,
    ''' each carrying one value from GetSjs. jzlx picks the sentence length; a value not listed
    ''' leaves the query Nothing, so DataSeek fails and the program ends.
    ''' </summary>
    Friend Sub GetGroupMj(ByVal jzlx As String)
        Dim strData As String = "hzck"
        Dim Path As String = DirPath & "data\" & strData & ".mdb"
        Dim strFgf As String = "，"
        Dim szWjZj As Short
        Dim arrSjs() As Short
        Dim cm0 As String = Nothing
        ' The length tested includes the one separator between the two halves, which is why each
        ' limit is one above the number in the label: 9 for 8, 11 for 10, 15 for 14.
        Select Case jzlx
            Case "8字句", "句子类型"
                cm0 = "select CM,ID from " & strData & " where(CX='句' and len(CM)=9 )"
            Case "10字句"
                cm0 = "select CM,ID from " & strData & " where(CX='句' and len(CM)=11 )"
            Case "14字句"
                cm0 = "select CM,ID from " & strData & " where(CX='句' and len(CM)=15 )"
            Case "任意句"
                cm0 = "select CM,ID from " & strData & " where(CX='句' and len(CM)>=7 )"
        End Select

        ' DataSeek returns False for a missing or undecryptable file, a failing query, and a query
        ' with no rows. In every such case End stops the whole application after the message.
        If Not DataSeek(Path, strData, cm0) Then
            MsgBox("数据库损坏，请重新启动或安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If

        szWjZj = MdbTable.Rows.Count
        If szWjZj = 0 Then
            MsgBox("没有查到任何数据！", MsgBoxStyle.Information, "友情提示")
        Else
            Dim kck As New Collection, Sjsl As Integer
            Dim strxd1, strxd2, strsx As String
            Dim pos As Short
            Randomize()
            Dim i As Integer = 0, tries As Integer = 0
            ' Each pass draws a random row and splits it at the first full-width comma, or at an
            ' ASCII comma if there is none. The row is kept only if the first character of the
            ' second half is not yet a key in kck. The loop ends after ten kept rows or szWjZj*100
            ' draws: with 3 rows, at most 300 draws and 3 kept rows. jlMj slots not reached keep
            ' their previous contents.
            Do
                tries += 1 '每句平均抽到百次还凑不满十句就作罢
                If tries > szWjZj * 100 Then Exit Do
                ' Rnd is in [0,1), so Int(Rnd()*szWjZj) is a row index from 0 to szWjZj-1.
                Sjsl = Int(Rnd() * szWjZj)
                MdbRow = MdbTable.Rows(Sjsl)
                Word.cm = CStr(MdbRow(0))
                pos = InStr(Word.cm, strFgf)
                If pos = 0 Then pos = InStr(Word.cm, ",")
                If pos > 0 Then
                    strxd1 = Mid$(Word.cm, 1, pos - 1)
                    strxd2 = Mid$(Word.cm, pos + 1)
                    strsx = Mid(strxd2, 1, 1)
                    ' kck is keyed by the character itself, so Contains tests keys and the Add
                    ' below uses the same key.
                    If Not kck.Contains(strsx) Then
                        kck.Add(strsx, strsx)
                        FormNet.jlMj(i, 0) = DcJmJmZf(strxd1, DcDm.解密, ysmm)
                        FormNet.jlMj(i, 1) = DcJmJmZf(strxd2, DcDm.解密, ysmm)
                        FormNet.jlMj(i, 2) = CStr(MdbRow(1))
                        i = i + 1
                        If i > 9 Then Exit Do
                    End If
                End If

            Loop
            kck.Clear()
        End If

        Call GetSjs(0, 9, arrSjs)

        For i As Integer = 0 To 9
            ' Ten columns share the width minus 40 pixels. With xcW = 640 each step is 60, giving
            ' x = 18, 78, ..., 558; columns 1 and 3 are fixed at 150 and 100.
            FormNet.ylWz(i, 0) = 18 + i * ((FormNet.xcW - 40) / 10)
            FormNet.ylWz(i, 1) = 150
            FormNet.ylWz(i, 2) = arrSjs(i)
            FormNet.ylWz(i, 3) = 100
        Next

        MdbTable.Dispose()
        MdbRow.Delete()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Waits for an Internet Explorer window whose document title equals the search-page title in
    ''' the code, then takes its body HTML. It pulls up to 41 thumbnail .jpg addresses into SzcySz
    ''' and shows them with GetImgWebPage. Any COM error while scanning ends the wait with nothing
    ''' found, and then nothing is shown.
    ''' </summary>
    Friend Sub GetBaiduImg()
        Dim htmlStr As String = Nothing
        Dim showStr As String
        Dim pos As Integer
        Try
            Dim shellWindows As SHDocVw.ShellWindows = New SHDocVw.ShellWindowsClass()
            Dim ie As SHDocVw.InternetExplorer
            Dim wbDoc As mshtml.HTMLDocument
            Dim bl As Boolean = False
            Dim sblx As Integer = 0
            Do
                ' The sleep comes before each scan, so the first check happens after half a
                ' second. sblx counts scans and the loop stops after the 21st, about ten seconds
                ' in all.
                Threading.Thread.Sleep(500)
                sblx += 1
                For Each ie In shellWindows
                    If ie.Document.ToString = "mshtml.HTMLDocumentClass" Then
                        wbDoc = TryCast(ie.Document, mshtml.HTMLDocument)
                        If wbDoc.title = "_百度图片搜索" Then
                            htmlStr = wbDoc.body.innerHTML
                            bl = True
                            Exit For
                        End If
                    End If
                Next
            Loop Until bl = True Or sblx > 20
        Catch ex As Exception
        End Try


        showStr = """thumbURL"":"""
        If htmlStr <> Nothing Then
            ' The marker is replaced by one character so Split(Char) can cut on it; every piece
            ' after index 0 then begins with a thumbnail address.
            htmlStr = htmlStr.Replace(showStr, "嘭")
            Dim Sttp As String() = htmlStr.Split("嘭")
            ' No marker at all leaves a single piece, and nothing is shown.
            If Sttp.Length = 1 Then Exit Sub
            Dim pzsl As Integer = 0
            ' One slot per piece, which is one more than the pieces that can hold an address.
            ReDim SzcySz(Sttp.Length - 1)

            For k As Integer = 1 To Sttp.Length - 1
                Dim strurl As String
                Dim strQsfwz As String = Sttp(k)
                ' The address ends at the first space, which Mid includes, and is then cut right
                ' after ".jpg". For 'a/p.jpg",x ' the ".jpg" starts at 4 and Mid(1, 4 + 3) keeps
                ' "a/p.jpg". A piece with no space or no ".jpg" yields nothing.
                pos = InStr(strQsfwz, " ")
                strurl = Mid$(strQsfwz, 1, pos)
                pos = InStr(strurl, ".jpg")
                If pos > 0 Then
                    strurl = Mid$(strurl, 1, pos + 3)
                    ' Addresses are stored at the piece's own index, so a piece without ".jpg"
                    ' leaves an empty slot at that position.
                    SzcySz(k - 1) = strurl
                    pzsl = pzsl + 1
                End If
                ' Once 41 addresses are found, the array is cut to 41 slots and scanning stops;
                ' otherwise it keeps its full size.
                If pzsl > 40 Then
                    ReDim Preserve SzcySz(pzsl - 1)
                    Exit For
                End If
            Next
            Call GetImgWebPage()
        End If


    End Sub

    ''' <summary>
    ''' Restores a saved scene. The archive tifFile is unzipped into a folder of the same name
    ''' ending in ".xml", and the "|"-separated record in pzinfor.xml sets the background,
    ''' foreground, PartName and music globals. The image files are loaded and the folder removed.
    ''' Files are read from DirPath\image\&lt;Word.cm&gt;.xml, so tifFile must be
    ''' DirPath\image\&lt;Word.cm&gt;.tif for the extraction and reading folders to match.
    ''' </summary>
    Friend Sub GetTpForXml(ByVal tifFile As String)
        ' Replace changes every ".tif" in the path, not only the extension.
        Dim xmlDir As String = Replace(tifFile, ".tif", ".xml")
        If Directory.Exists(xmlDir) Then My.Computer.FileSystem.DeleteDirectory(xmlDir, FileIO. _
            DeleteDirectoryOption.DeleteAllContents)
        Dim xmlFile0 As String = Nothing
        ' If ClsZip.UnZipFile reports failure, everything else is skipped and all globals stay as
        ' they were.
        If ClsZip.UnZipFile(tifFile, xmlDir) Then
            xmlFile0 = DirPath & "image\" & Word.cm & ".xml\pzinfor.xml"
            If File.Exists(xmlFile0) Then
                Try
                    Dim thdxc As New System.Xml.XmlDocument()
                    thdxc.Load(xmlFile0)
                    Dim strJl As String = thdxc.SelectSingleNode("/pic/imginfor").InnerText

                    ' All three locks are raised before any field changes. Each is lowered only
                    ' once its own part is ready, so a part that fails keeps its lock raised.
                    BackLockYN = True
                    ForeLockYN = True
                    PartLockYN = True

                    ' Field order: 0 to 2 are the background path, BackDhzs and BackMoveWay; 3 to
                    ' 5 are the same for the foreground; 6 and 7 are "a,b" number pairs; 8 is the
                    ' PartWay value; 9 is a music address or empty. Fewer than ten fields raises
                    ' IndexOutOfRangeException, reaching the outer Catch with earlier fields
                    ' already assigned.
                    Dim Gz() As String = strJl.Split("|")
                    BackImgWebPath = Gz(0)
                    BackDhzs = CInt(Gz(1))
                    BackMoveWay = CInt(Gz(2))
                    ForeImgWebPath = Gz(3)
                    ForeDhzs = CInt(Gz(4))
                    ForeMoveWay = CInt(Gz(5))
                    strJl = Gz(6)
                    ' Val of the text up to and including the comma stops at the comma, and the
                    ' text after it gives the second number: "12.5,30" yields 12.5 and 30. Without
                    ' a comma the first number is 0 and the whole text goes to the second, so "40"
                    ' gives 0 and 40.
                    fx = CSng(Val(Mid(strJl, 1, InStr(strJl, ","))))
                    fy = CSng(Val(Mid(strJl, InStr(strJl, ",") + 1)))
                    strJl = Gz(7)
                    fw = CSng(Val(Mid(strJl, 1, InStr(strJl, ","))))
                    fh = CSng(Val(Mid(strJl, InStr(strJl, ",") + 1)))
                    PartName = CInt(Gz(8))
                    ' A nonempty field 9 is played and the player is shown in place of Label2; an
                    ' empty one clears the URL.
                    If Gz(9) <> Nothing Then
                        MeNet.APlayer.URL = Gz(9)
                        MeNet.APlayer.Ctlcontrols.play() '播放MP3
                        MeNet.Label2.Visible = False
                        MeNet.APlayer.Visible = True
                    Else
                        MeNet.APlayer.URL = Nothing
                    End If

                    ' PartWay.粒子 skips this setup, and PartLockYN then stays True. Every other
                    ' listed value builds its arrays at FormNet.xcW by FormNet.xcH before the lock
                    ' is lowered.
                    If PartName <> PartWay.粒子 Then
                        Select Case PartName
                            Case PartWay.flower
                                Dim FlowerW As New DownPartImg
                                FlowerW.h0 = FormNet.xcH
                                FlowerW.w0 = FormNet.xcW
                                FlowerW.flowerWay = 0
                                FlowerW.GetFlowerArr()
                            Case PartWay.snow
                                Call GetSnowArr(FormNet.xcW, FormNet.xcH)
                            Case PartWay.rain
                                Call GetRainArr(FormNet.xcW, FormNet.xcH)
                            Case PartWay.leaf
                                Dim LeafW As New DownPartImg
                                LeafW.h0 = FormNet.xcH
                                LeafW.w0 = FormNet.xcW
                                LeafW.GetLeafArr()
                            Case PartWay.lover
                                Call GetHeartArr(FormNet.xcW, FormNet.xcH)
                            Case PartWay.ball
                                Call GetBallArr(FormNet.xcW, FormNet.xcH)
                            Case PartWay.fire
                                Call GetFireArr(FormNet.xcW, FormNet.xcH)
                            Case PartWay.circle
                                Call GetHxBallArr(FormNet.xcW, FormNet.xcH)
                        End Select
                        PartLockYN = False
                    End If

                    ' The saved file name is "backimage" plus the last four characters of the
                    ' stored path, so a path ending in "x.png" looks for "backimage.png".
                    xmlFile0 = DirPath & "image\" & Word.cm & ".xml\backimage" & Microsoft.VisualBasic.Right(BackImgWebPath, 4)
                    If File.Exists(xmlFile0) Then
                        ' BackDhzs = 1 goes through GetImgForArray and is rescaled to the view
                        ' size; any other value loads the file directly. Bitmap.FromFile keeps the
                        ' file open for the life of the image, which is why the later folder
                        ' deletion may fail and has its own Try.
                        If BackDhzs = 1 Then
                            BackImg = GetImgForArray(xmlFile0)
                            BackImg = New Bitmap(BackImg, FormNet.xcW, FormNet.xcH)
                        Else
                            BackImg = Bitmap.FromFile(Path.GetFullPath(xmlFile0))
                        End If
                        BackImg0 = BackImg
                    Else
                        ' The fallback resource is used when the file is missing; BackImg0 is not
                        ' updated on this path.
                        DrawInfor("取保存的背景图失败!", False, "失败")
                        BackImg = My.Resources.wtbj
                    End If
                    BackLockYN = False

                    ' A foreground is loaded only when ForeDhzs > 0 and a path was saved. ForeDhzs
                    ' = 1 uses GetImgForArray without rescaling, and ForeLockYN is lowered only
                    ' when the file exists.
                    If ForeDhzs > 0 AndAlso ForeImgWebPath <> Nothing Then
                        xmlFile0 = DirPath & "image\" & Word.cm & ".xml\foreimage" & Microsoft.VisualBasic.Right(ForeImgWebPath, 4)
                        If File.Exists(xmlFile0) Then
                            If ForeDhzs = 1 Then
                                ForeImg = GetImgForArray(xmlFile0)
                            Else
                                ForeImg = Bitmap.FromFile(Path.GetFullPath(xmlFile0))
                            End If

                            ForeLockYN = False

                        Else
                            DrawInfor("取保存的前景图失败!", False, "失败")
                        End If
                    End If
                    ' A failure to remove the extracted folder is ignored; the next call for the
                    ' same file finds the folder and deletes it first.
                    Try

                        My.Computer.FileSystem.DeleteDirectory(xmlDir, FileIO. _
                                                        DeleteDirectoryOption.DeleteAllContents)

                    Catch ex As Exception

                    End Try

                Catch ex As Exception
                    ' Reached for a missing imginfor node, too few fields or a non-numeric field;
                    ' values assigned before the failure are kept.
                    DrawInfor("取保存的数据失败!", False, "失败")
                End Try
            End If
        End If


    End Sub

    ''' <summary>
    ''' Makes the newest downloaded "&lt;str&gt;.zip" under DirPath\image become "&lt;str&gt;.tif".
    ''' An existing .tif is deleted and replaced when a .zip is present, a lone .zip is renamed, and
    ''' with no .zip nothing changes. Errors from delete or rename are ignored.
    ''' </summary>
    Friend Sub DownZipCl(ByVal str As String)
        Try
            Dim zipPath As String
            zipPath = DirPath & "image\" & str & ".tif"
            If File.Exists(zipPath) Then
                zipPath = DirPath & "image\" & str & ".zip"
                If File.Exists(zipPath) Then
                    File.Delete(DirPath & "image\" & str & ".tif")
                    Rename(zipPath, DirPath & "image\" & str & ".tif")
                End If
            Else
                zipPath = DirPath & "image\" & str & ".zip"
                If File.Exists(zipPath) Then
                    Rename(zipPath, DirPath & "image\" & str & ".tif")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends meanings for the "+"-separated parts of Word.cm to Word.py after a "|" separator,
    ''' joining them with "\". Each part is looked up in FormNet.yyqzcm, then FormNet.yycgcm, then
    ''' FormNet.yyhzcm (with their parallel ...cy arrays), then zhck, then online through getEngCy.
    ''' If WordInfor(n, 4) is empty and Word.cm holds a "(...)" group, that group without its "+"
    ''' signs is looked up and stored there as "group：meaning". A Word.cm without "+" only gets its
    ''' display size measured.
    ''' </summary>
    Friend Sub GetCmfjZfYy(ByVal n As Integer)
        Dim wordArray() As String, strWord As String
        Dim strcy As String, WordCnt As Integer
        wordArray = Word.cm.Split("+")
        ' The "|" is added before anything is found, so Word.py always gains it, even when no part
        ' has a meaning.
        Word.py = Word.py & "|"
        If wordArray.Length > 1 Then
            Dim id As Integer
            Dim k, JqCount As Integer
            JqCount = UBound(wordArray)
            ' Any exception in the lookups is swallowed, leaving Word.py with the meanings added
            ' so far.
            Try
                For k = 0 To JqCount
                    strWord = wordArray(k)
                    strWord = strWord.Replace("(", "")
                    strWord = strWord.Replace(")", "")
                    ' Brackets are dropped before matching, so "(happi" and "ness)" are looked up
                    ' as "happi" and "ness".
                    WordCnt = Array.IndexOf(FormNet.yyqzcm, strWord)
                    If WordCnt >= 0 Then
                        Word.py = Word.py & FormNet.yyqzcy(WordCnt) & "\"
                    Else
                        WordCnt = Array.IndexOf(FormNet.yycgcm, strWord)
                        If WordCnt >= 0 Then
                            Word.py = Word.py & FormNet.yycgcy(WordCnt) & "\"
                        Else
                            WordCnt = Array.IndexOf(FormNet.yyhzcm, strWord)
                            If WordCnt > 0 Then
                                Word.py = Word.py & FormNet.yyhzcy(WordCnt) & "\"
                            Else
                                ' Quotes are doubled so the part stays inside the SQL string
                                ' literal.
                                strcy = "Select CY from zhck where (CM = '" & Replace(strWord, "'", "''") & "')"
                                If DataSeek(DirPath & "data\zhck.mdb", "zhck", strcy) Then
                                    MdbRow = MdbTable.Rows(0)
                                    Word.py = Word.py & DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm) & "\"
                                    MdbTable.Dispose()
                                    MdbRow.Delete()
                                Else
                                    strWord = getEngCy(strWord)
                                    If strWord <> Nothing Then
                                        Word.py = Word.py & strWord & "\"
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                If Word.py <> Nothing Then
                    ' Drops the "\" left after the last meaning.
                    If Microsoft.VisualBasic.Right(Word.py, 1) = "\" Then Word.py = Microsoft.VisualBasic.Left(Word.py, Word.py.Length - 1)
                    If WordInfor(n, 4) = Nothing Then
                        ' For "un+(happi+ness)" the positions of "(" and ")" are 4 and 15, so Mid
                        ' takes "happi+ness" and removing "+" gives "happiness". With no ")" after
                        ' a "(", nothing is looked up.
                        id = InStr(Word.cm, ")"): WordCnt = InStr(Word.cm, "(")
                        If id > WordCnt AndAlso id > 1 Then
                            strWord = Mid$(Word.cm, WordCnt + 1, id - WordCnt - 1)
                            strWord = strWord.Replace("+", "")
                            strcy = "select CY from zhck where (CM = '" & Replace(strWord, "'", "''") & "')"
                            If DataSeek(DirPath & "data\zhck.mdb", "zhck", strcy) Then
                                MdbRow = MdbTable.Rows(0)
                                WordInfor(n, 4) = strWord & "：" & DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
                                MdbTable.Dispose()
                                MdbRow.Delete()
                            Else
                                strcy = getEngCy(strWord)
                                If strcy <> Nothing Then WordInfor(n, 4) = strWord & "：" & strcy
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        Else
            ' Only reached when Word.cm contains no "+"; Word.size is measured at Times New Roman
            ' 50.
            Word.size = GetWordSize(Word.cm, New System.Drawing.Font("Times New Roman", 50))
        End If

    End Sub

    ''' <summary>
    ''' Returns "prefix|meaning" for the longest leading part of text that has a meaning, or
    ''' Nothing. Texts of five or more characters try every prefix from length 2 up to the full
    ''' length, or the full length minus 2 when allWord is False. The database is tried for all
    ''' prefixes first, and only if none matches is getEngCy queried for each. Shorter texts are
    ''' looked up whole.
    ''' </summary>
    Friend Function getFirstMaxWord(ByVal text As String, ByVal allWord As Boolean) As String
        '分隔字符，检索最大的字
        Dim strFjz As String = Nothing
        If text.Length >= 5 Then
            ' ss1 and ss2 are parallel: a hit goes into ss1 as "prefix|meaning" and its length
            ' into ss2. Unused slots keep a blank item with key 0, so after sorting by key the
            ' real hits come last. At most ten hits fit.
            Dim ss1(9) As String
            ss1(0) = " ": ss1(1) = " ": ss1(2) = " "
            ss1(3) = " " : ss1(4) = " " : ss1(5) = " ": ss1(6) = " "
            ss1(7) = " ": ss1(8) = " ": ss1(9) = " "
            Dim ss2(9) As Integer
            Dim index, k As Integer
            Dim strCm, strCy, strdc As String
            index = 0
            Dim tplen As Integer = text.Length
            If allWord = False Then tplen = text.Length - 2
            ' Example "goodness" with allWord False: tplen = 6, so prefixes "go" to "goodne" are
            ' tried, and hits "go" and "good" get keys 2 and 4.
            For k = 2 To tplen
                strCm = Mid$(text, 1, k)
                strCy = "select CY from zhck where (CM = '" & Replace(strCm, "'", "''") & "')"
                If DataSeek(DirPath & "data\zhck.mdb", "zhck", strCy) Then
                    MdbRow = MdbTable.Rows(0)
                    strdc = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
                    ss1(index) = strCm & "|" & strdc
                    ss2(index) = strCm.Length
                    index = index + 1
                End If
            Next
            If index > 0 Then
                ' Array.Sort reorders ss1 by the keys in ss2. Each prefix length occurs once, so
                ' the last item is the longest hit, "good|..." in the example.
                Array.Sort(ss2, ss1)
                strFjz = ss1(ss1.Length - 1)
            Else
                For k = 2 To tplen
                    strCm = Mid$(text, 1, k)
                    strdc = getEngCy(strCm)
                    If strdc <> Nothing Then
                        ss1(index) = strCm & "|" & strdc
                        ss2(index) = strCm.Length
                        index = index + 1
                    End If
                Next
                If index > 0 Then
                    Array.Sort(ss2, ss1)
                    strFjz = ss1(ss1.Length - 1)
                End If
            End If
        Else
            ' Below five characters no prefixes are tried, only the whole text.
            Dim strCm, strCy As String
            strCm = "select CY from zhck where (CM = '" & Replace(text, "'", "''") & "')"
            If DataSeek(DirPath & "data\zhck.mdb", "zhck", strCm) Then
                MdbRow = MdbTable.Rows(0)
                strCy = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
                strFjz = text & "|" & strCy
            Else
                strFjz = getEngCy(text)
                If strFjz <> Nothing Then strFjz = text & "|" & strFjz
            End If
        End If
        Return strFjz

    End Function

    ''' <summary>
    ''' Splits dc into two dictionary words and returns "front:meaning|end:meaning". If no split
    ''' works it returns "dc:meaning" when dc itself is in zhck, else Nothing. Prefixes and suffixes
    ''' of length 2 to Len(dc)-1 found in zhck are collected, and the first pair whose concatenation
    ''' equals dc wins. Prefixes are checked shortest first, so "football" with entries "foot" and
    ''' "ball" gives "foot:...|ball:...". Words shorter than three characters go straight to the
    ''' whole-word lookup.
    ''' </summary>
    Friend Function dckzfj(ByVal dc As String) As String
        Dim cmFirst(20) As String, cyFirst(20) As String
        Dim cmEnd(20) As String, cyEnd(20) As String
        Dim k1, k2, k3 As Integer, cmf, cyf As String
        Dim sjcmF As String = Nothing, sjcyF As String = Nothing
        Dim sjcmE As String = Nothing, sjcyE As String = Nothing
        Dim bl As Boolean, strDcZF As String = Nothing
        k1 = -1
        For k As Integer = 2 To dc.Length - 1
            cmf = Mid$(dc, 1, k)
            cyf = "select CY from zhck where (CM = '" & Replace(cmf, "'", "''") & "')"
            bl = DataSeek(DirPath & "data\zhck.mdb", "zhck", cyf)
            If bl = True Then
                k1 = k1 + 1
                MdbRow = MdbTable.Rows(0)
                cmFirst(k1) = cmf
                cyFirst(k1) = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
            End If
        Next

        k2 = -1
        For k As Integer = 2 To dc.Length - 1
            cmf = Microsoft.VisualBasic.Right(dc, k)
            cyf = "select CY from zhck where (CM = '" & Replace(cmf, "'", "''") & "')"
            bl = DataSeek(DirPath & "data\zhck.mdb", "zhck", cyf)
            If bl = True Then
                k2 = k2 + 1
                MdbRow = MdbTable.Rows(0)
                cmEnd(k2) = cmf
                cyEnd(k2) = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
            End If
        Next
        bl = False
        ' k1 and k2 start at -1 and count hits, so with no hits these loops do not run.
        For k As Integer = 0 To k1
            If cmFirst(k) <> Nothing Then
                For k3 = 0 To k2
                    If cmEnd(k3) <> Nothing Then
                        If cmFirst(k) & cmEnd(k3) = dc Then
                            sjcmF = cmFirst(k)
                            sjcmE = cmEnd(k3)

                            sjcyF = cyFirst(k)
                            sjcyE = cyEnd(k3)
                            bl = True
                            Exit For
                        End If
                    End If
                Next
            End If
            If bl = True Then Exit For
        Next
        If bl = True Then
            strDcZF = sjcmF & ":" & sjcyF & "|" & sjcmE & ":" & sjcyE
        Else
            cmf = "select CY from zhck where (CM = '" & Replace(dc, "'", "''") & "')"
            bl = DataSeek(DirPath & "data\zhck.mdb", "zhck", cmf)
            If bl = True Then
                MdbRow = MdbTable.Rows(0)
                cyf = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
                strDcZF = dc & ":" & cyf
            End If

        End If
        Return strDcZF
    End Function

    ''' <summary>
    ''' Looks txt up in zhck and returns the decrypted meaning, or Nothing when DataSeek fails,
    ''' including when there is no row. txt is untyped and converted with CStr. A failure while
    ''' reading the row is swallowed and also yields Nothing.
    ''' </summary>
    Friend Function findWord(ByVal txt) As String
        Dim cy As String = Nothing
        Dim cmCy As String = "select CY from zhck where (CM = '" & Replace(CStr(txt), "'", "''") & "')"
        If DataSeek(DirPath & "data\zhck.mdb", "zhck", cmCy) Then
            Try
                MdbRow = MdbTable.Rows(0)
                cy = DcJmJmZf(CStr(MdbRow(0)), DcDm.解密, ysmm)
                MdbTable.Dispose()
                MdbRow.Delete()
            Catch ex As Exception

            End Try
        End If
        Return cy
    End Function

    ''' <summary>
    ''' Tries to cut dc0 into two or three known pieces. On the first success it rewrites Word.cm as
    ''' the pieces joined with "+" and appends their meanings, joined with "\", to Word.py. The
    ''' first piece (length 1 to Len-2) is matched against FormNet.yyqzcm then zhck, the second
    ''' (length from 2) against FormNet.yycgcm then zhck, and the optional third (length from 2)
    ''' against FormNet.yyhzcm then zhck. Shorter pieces are tried first. With no split, Word.cm is
    ''' unchanged but Word.py still gains the "|".
    ''' </summary>
    Friend Sub dcfj2(ByVal dc0 As String)
        Dim j As String, k As String, l As String
        Dim sjjcm As String = Nothing, cy As String
        Dim sjgcm As String = Nothing, sjgcy As String = Nothing
        Dim sjhcm As String = Nothing, sjhcy As String = Nothing
        cy = Nothing
        Dim firstYy As String
        Dim k3 As Integer
        Word.py = Word.py & "|"
        For a As Integer = 1 To dc0.Length - 2
            j = Mid$(dc0, 1, a)
            sjjcm = Nothing
            k3 = Array.IndexOf(FormNet.yyqzcm, j)
            If k3 >= 0 Then
                sjjcm = j
                firstYy = FormNet.yyqzcy(k3)
            Else
                cy = findWord(j)
                If cy <> Nothing Then
                    sjjcm = j
                    firstYy = cy
                End If
            End If
            If sjjcm <> Nothing Then
                k = Mid$(dc0, a + 1)
                ' b runs up to the whole remainder, so the two-piece case is found when the second
                ' piece takes everything left.
                For b As Integer = 2 To k.Length
                    j = Mid$(k, 1, b)
                    sjgcm = Nothing
                    k3 = Array.IndexOf(FormNet.yycgcm, j)
                    If k3 >= 0 Then
                        sjgcm = j
                        sjgcy = FormNet.yycgcy(k3)
                    Else
                        cy = findWord(j)
                        If cy <> Nothing Then
                            sjgcm = j
                            sjgcy = cy
                        End If
                    End If
                    If sjgcm <> Nothing Then
                        l = Mid$(k, b + 1)
                        ' Example "unhappiness": "un" is found as a first piece and "happi" as a
                        ' second, leaving "ness". If "ness" is found, the result is
                        ' "un+happi+ness".
                        If sjjcm & sjgcm = dc0 Then
                            Word.cm = sjjcm & "+" & sjgcm
                            Word.py = Word.py & firstYy & "\" & sjgcy
                            Exit Sub
                        Else
                            ' Each candidate not in the arrays costs a findWord call, which runs a
                            ' database query through DataSeek.
                            For c As Integer = 2 To l.Length
                                j = Mid$(l, 1, c)
                                sjhcm = Nothing
                                k3 = Array.IndexOf(FormNet.yyhzcm, j)
                                If k3 >= 0 Then
                                    sjhcm = j
                                    sjhcy = FormNet.yyhzcy(k3)
                                Else
                                    cy = findWord(j)
                                    If cy <> Nothing Then
                                        sjhcm = j
                                        sjhcy = cy
                                    End If
                                End If
                                If sjhcm <> Nothing Then
                                    If sjjcm & sjgcm & sjhcm = dc0 Then
                                        Word.cm = sjjcm & "+" & sjgcm & "+" & sjhcm
                                        Word.py = Word.py & firstYy & "\" & sjgcy & "\" & sjhcy
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks txt0 up on an online dictionary page and returns its meaning text, or Nothing,
    ''' examining only the first &lt;ul&gt;...&lt;/ul&gt; block. If the block contains links, the
    ''' text after "txt0&lt;/a&gt;&lt;/span&gt;" up to the next &lt;/p&gt; is returned; otherwise
    ''' its &lt;li&gt; items are numbered.
    ''' </summary>
    Friend Function getEngCy(ByVal txt0 As String) As String
        Dim strCy As String = Nothing, str As String
        Dim strWeb As String = ReadWebCode("http://dict.youdao.com/search?le=eng&q=" & txt0 & "&keyfrom=dict.top", "utf")
        Dim tp0 As Integer = InStr(strWeb, "<ul>")
        If tp0 > 0 Then
            str = Mid$(strWeb, tp0 + 4)
            tp0 = InStr(str, "</ul>")
            If tp0 > 0 Then
                str = Mid$(str, 1, tp0 - 1)
                If InStr(str, "a href=") > 0 Then
                    tp0 = InStr(strWeb, txt0 & "</a></span>")
                    If tp0 > 0 Then
                        ' 11 is the length of "</a></span>", so the result starts right after that
                        ' closing tag.
                        str = Mid$(strWeb, tp0 + txt0.Length + 11)
                        tp0 = InStr(str, "</p>")
                        If tp0 > 0 Then
                            str = Mid$(str, 1, tp0 - 1)
                            strCy = str
                        End If
                    End If
                Else
                    ' Example: "<li>n. 书</li>" LF "<li>v. 预订</li>" loses its spaces and </li>,
                    ' turns each <li> into "|" and drops the LF, giving "|n.书|v.预订". Mid from 2
                    ' removes the leading "|", and the loop produces "1.n.书  2.v.预订  ".
                    str = str.Replace(" ", "")
                    str = str.Replace("</li>", "")
                    str = str.Replace("<li>", "|")
                    str = str.Replace(vbLf, "")
                    str = Mid$(str, 2)
                    Dim strGet() As String = str.Split("|")
                    For i As Integer = 0 To strGet.Length - 1
                        strCy = strCy & (i + 1).ToString & "." & strGet(i) & "  "
                    Next
                End If

            End If

        End If
        Return strCy
    End Function

    ''' <summary>
    ''' Returns one random example sentence containing cellValue from yyjz, as "sentence" CRLF
    ''' "translation", or Nothing. Three patterns are tried in turn, each only when the previous
    ''' DataSeek returned False, which includes finding no rows. They are: the word with a space on
    ''' both sides, the word with a space before and a period after, and the word followed by a
    ''' space, accepted only when it is the sentence's first word.
    ''' </summary>
    Friend Function GetYyLj(ByVal cellValue As String) As String

        Dim strCmd As String = "select YY,HY from yyjz where (instr(YY, ' " & Replace(cellValue, "'", "''") & " ') > 0)"
        Dim bl As Boolean
        bl = DataSeek(DirPath & "data\yyjz.mdb", "yyjz", strCmd)
        Dim j As Integer
        Dim strcy As String = Nothing
        If bl = True Then
            j = MdbTable.Rows.Count
            If j > 0 Then
                Randomize()
                Dim Sjsl As Integer = Int(Rnd() * j)
                MdbRow = MdbTable.Rows(Sjsl)
                strcy = MdbRow(0) & vbCrLf & MdbRow(1)
                MdbTable.Dispose()
                MdbRow.Delete()
            End If
        Else
            strCmd = "select YY,HY from yyjz where (instr(YY, ' " & Replace(cellValue, "'", "''") & ".') > 0)"
            If DataSeek(DirPath & "data\yyjz.mdb", "yyjz", strCmd) Then
                j = MdbTable.Rows.Count
                If j > 0 Then
                    Randomize()
                    Dim Sjsl As Integer = Int(Rnd() * j)
                    MdbRow = MdbTable.Rows(Sjsl)
                    strcy = MdbRow(0) & vbCrLf & MdbRow(1)
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            Else
                strCmd = "select YY,HY from yyjz where (instr(YY,'" & Replace(cellValue, "'", "''") & " ') > 0)"
                If DataSeek(DirPath & "data\yyjz.mdb", "yyjz", strCmd) Then
                    j = MdbTable.Rows.Count
                    If j > 0 Then
                        Randomize()
                        Dim Sjsl As Integer = Int(Rnd() * j)
                        MdbRow = MdbTable.Rows(Sjsl)
                        Dim strYy As String = CStr(MdbRow(0))
                        ' For "book", "book it now" passes because the text before its first space
                        ' is "book"; "notebook is" matches the query but fails here.
                        If Mid$(strYy, 1, InStr(strYy, " ") - 1) = cellValue Then
                            strcy = MdbRow(0) & vbCrLf & MdbRow(1)
                        End If

                        MdbTable.Dispose()
                        MdbRow.Delete()
                    End If
                End If
            End If
        End If
        Return strcy
    End Function

    ''' <summary>
    ''' Collects compounds built from cellValue: zhck entries that contain it, have no space, no
    ''' "/", "(" or "…", start or end with it, and are not equal to it. Removing cellValue leaves
    ''' the other part, and the entry is kept only if that part has a meaning, as "entry :
    ''' meaning【组合部分：part:meaning】". tgcArray is replaced only when at least one entry is kept.
    ''' </summary>
    Friend Sub GetYyTgc(ByVal cellValue As String, ByRef tgcArray() As String)
        Dim tgc, cm1, cy1, cy2 As String
        Dim strSp As String = " "
        Dim strCmd As String = "select CM,CY from zhck where (instr(CM,'" & Replace(cellValue, "'", "''") & "') > 0 and instr(CM,'" & strSp & "')=0)"
        Dim j As Integer
        If DataSeek(DirPath & "data\zhck.mdb", "zhck", strCmd) Then
            j = MdbTable.Rows.Count
            Dim zziArray(j - 1, 1) As String
            Dim Tmc1 As Collection
            ' The rows are copied first because findWord below runs DataSeek, which replaces the
            ' shared MdbTable and MdbRow.
            For k As Integer = 0 To j - 1
                MdbRow = MdbTable.Rows(k)
                zziArray(k, 0) = CStr(MdbRow(0))
                zziArray(k, 1) = CStr(MdbRow(1))
            Next
            Tmc1 = New Collection
            For a As Integer = 0 To zziArray.GetLength(0) - 1
                cm1 = zziArray(a, 0) : cy1 = zziArray(a, 1)
                If InStr(cm1, "/") = 0 AndAlso InStr(cm1, "(") = 0 AndAlso InStr(cm1, "…") = 0 _
                    Then
                    If Mid$(cm1, 1, cellValue.Length) = cellValue OrElse Microsoft.VisualBasic.Right(cm1, cellValue.Length) = cellValue Then
                        If cm1 <> cellValue Then
                            ' Replace removes every occurrence of cellValue: "ball" and entry
                            ' "football" give "foot".
                            tgc = cm1.Replace(cellValue, "")
                            cy2 = findWord(tgc)
                            If cy2 <> Nothing Then
                                Tmc1.Add(cm1 & " : " & DcJmJmZf(cy1, DcDm.解密, ysmm) & "【组合部分：" & tgc & ":" & cy2 & "】")
                            End If
                        End If
                    End If
                End If
            Next
            If Tmc1.Count > 0 Then
                ReDim tgcArray(Tmc1.Count - 1)
                For k As Integer = 1 To Tmc1.Count
                    tgcArray(k - 1) = Tmc1(k)
                Next
                Tmc1.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds word-formation notes for the affix cz, using the parent of the selected TreeView1
    ''' node to choose prefix, suffix or containing mode. TreeView1.SelectedNode and its Parent must
    ''' exist, since they are read without a check. Matches from zhck (no spaces or hyphens, at most
    ''' five characters longer than cz) are sampled and split around cz. Each accepted entry becomes
    ''' "entry:meaning" followed by one "-part:meaning" line per explained part, and xtczWordArray
    ''' is replaced only when something is accepted.
    ''' </summary>
    Friend Sub GetXtcz(ByVal cz As String, ByRef xtczWordArray() As String)
        Dim strzdl As String
        Dim lenZdl As Integer = cz.Length
        Dim tp0 As Integer = lenZdl + 5
        Dim czSql As String = Replace(cz, "'", "''")
        If MeNet.TreeView1.SelectedNode.Parent.Text = "前缀" Then
            strzdl = "select CM,CY from zhck where (instr(CM,' ') = 0 and instr(CM,'-')=0 and len(CM)<=" & tp0 & " and left(CM," & lenZdl & ")='" & czSql & "')"
        ElseIf MeNet.TreeView1.SelectedNode.Parent.Text = "后缀" Then
            strzdl = "select CM,CY from zhck where (instr(CM,' ') = 0  and instr(CM,'-')=0 and len(CM)<=" & tp0 & " and right(CM," & lenZdl & ")='" & czSql & "')"
        Else
            strzdl = "select CM,CY from zhck where (instr(CM,' ') = 0  and instr(CM,'-')=0 and instr(CM,'" & czSql & "') > 0 and len(CM)<=" & tp0 & ")"
        End If

        Dim bl As Boolean
        Dim jscm, cy1 As Collection

        bl = DataSeek(DirPath & "data\zhck.mdb", "zhck", strzdl)
        jscm = New Collection
        cy1 = New Collection
        Dim szWjZj As Integer, tp As Integer
        Dim zdl As String
        If bl = True Then
            szWjZj = MdbTable.Rows.Count
            tp = 0
            ' At most the first 500 rows are considered. Under 100, all are taken in order; from
            ' 100 to 249, there are that many random draws and only even indices are kept; from
            ' 250, only indices divisible by 3. With 300 rows, 300 draws over 0..299 keep about a
            ' third, fewer after repeats.
            If szWjZj > 500 Then szWjZj = 500
            Randomize()
            For k As Integer = 0 To szWjZj - 1
                If szWjZj < 100 Then
                    MdbRow = MdbTable.Rows(k)
                    zdl = CStr(MdbRow(0))
                    ' jscm is keyed by the entry, so repeats from random draws are dropped. cy1 is
                    ' added in the same step, so jscm(k) and cy1(k) stay paired.
                    If Not jscm.Contains(zdl) Then
                        jscm.Add(zdl, zdl)
                        cy1.Add(MdbRow(1))
                    End If
                Else
                    If szWjZj < 250 Then
                        tp = Int(Rnd() * szWjZj)
                        If tp Mod 2 = 0 Then
                            MdbRow = MdbTable.Rows(tp)
                            zdl = CStr(MdbRow(0))
                            If Not jscm.Contains(zdl) Then
                                jscm.Add(zdl, zdl)
                                cy1.Add(MdbRow(1))
                            End If
                        End If
                    Else
                        tp = Int(Rnd() * szWjZj)
                        If tp Mod 3 = 0 Then
                            MdbRow = MdbTable.Rows(tp)
                            zdl = CStr(MdbRow(0))
                            If Not jscm.Contains(zdl) Then
                                jscm.Add(zdl, zdl)
                                cy1.Add(MdbRow(1))
                            End If
                        End If
                    End If
                End If
            Next
            MdbTable.Dispose()
            MdbRow.Delete()
        End If

        If bl = True Then
            Dim cm1, fjz, fjz1, fjz2 As String
            fjz = Nothing : cm1 = Nothing : fjz1 = Nothing : fjz2 = Nothing
            Dim Tempc As New Collection, sg, sg1 As Short
            For k As Integer = 1 To jscm.Count
                zdl = Trim(CStr(jscm(k)))
                bl = False
                ' Prefix and suffix modes explain only the remaining part cm1, from FormNet.yycgcm
                ' or zhck. fjz and fjz1 stay Nothing in these modes, so output goes through the
                ' last Tempc.Add: prefix "re" with entry "rebuild" gives "rebuild:..." then
                ' "-build:...".
                If MeNet.TreeView1.SelectedNode.Parent.Text = "前缀" Then
                    If Mid$(zdl, 1, cz.Length) = cz Then
                        cm1 = Mid$(zdl, cz.Length + 1)
                        sg = InStr(cm1, "-")
                        If sg > 0 Then
                            fjz2 = ""
                            bl = True
                        Else
                            sg = Array.IndexOf(FormNet.yycgcm, cm1)
                            If sg = -1 Then
                                fjz2 = findWord(cm1)
                                If fjz2 <> Nothing Then bl = True
                            Else
                                fjz2 = FormNet.yycgcy(sg)
                                bl = True
                            End If
                        End If
                    End If
                ElseIf MeNet.TreeView1.SelectedNode.Parent.Text = "后缀" Then
                    If Microsoft.VisualBasic.Right(zdl, Microsoft.VisualBasic.Len(cz)) = cz Then
                        cm1 = Mid$(zdl, 1, zdl.Length - cz.Length)
                        sg = InStr(cm1, "-")
                        If sg > 0 Then
                            fjz2 = ""
                            bl = True
                        Else
                            sg = Array.IndexOf(FormNet.yycgcm, cm1)
                            If sg = -1 Then
                                fjz2 = findWord(cm1)
                                If fjz2 <> Nothing Then bl = True
                            Else
                                fjz2 = FormNet.yycgcy(sg)
                                bl = True
                            End If
                        End If
                    End If
                Else
                    sg = InStr(zdl, "-")
                    If sg > 0 Then
                        bl = True
                    Else
                        sg1 = 0 : fjz = Nothing : fjz1 = Nothing '没有前(后)部分的词不沿用上一个词的
                        ' In containing mode, the text before the first cz is looked up in
                        ' FormNet.yyqzcm or zhck, and the text after it in FormNet.yyhzcm or zhck.
                        ' A meaning found in the database sets the index to 1 so the >= 0 test
                        ' below passes.
                        cm1 = Mid$(zdl, 1, InStr(zdl, cz) - 1)
                        If cm1.Length >= 1 Then
                            sg = Array.IndexOf(FormNet.yyqzcm, cm1)
                            If sg < 0 Then
                                fjz = findWord(cm1)
                                If fjz <> Nothing Then sg = 1
                            Else
                                fjz = FormNet.yyqzcy(sg)
                            End If
                        End If
                        fjz2 = Mid$(zdl, InStr(zdl, cz) + cz.Length)
                        If fjz2.Length >= 1 Then
                            sg1 = Array.IndexOf(FormNet.yyhzcm, fjz2)
                            If sg1 < 0 Then
                                fjz1 = findWord(fjz2)
                                If fjz1 <> Nothing Then sg1 = 1
                            Else
                                fjz1 = FormNet.yyhzcy(sg1)
                            End If
                        End If
                        If sg >= 0 AndAlso sg1 >= 0 Then
                            bl = True
                        End If
                    End If
                End If
                If bl = True Then
                    ' The output depends on which side was explained: only the front, only the
                    ' back, or both, each adding its own "-part:meaning" line.
                    If fjz & fjz1 <> Nothing Then
                        If fjz <> Nothing AndAlso fjz1 = Nothing Then
                            Tempc.Add(zdl & ":" & DcJmJmZf(CStr(cy1(k)), DcDm.解密, ysmm) & vbCrLf & "-" & cm1 & ":" & fjz)
                        ElseIf fjz = Nothing AndAlso fjz1 <> Nothing Then
                            Tempc.Add(zdl & ":" & DcJmJmZf(CStr(cy1(k)), DcDm.解密, ysmm) & vbCrLf & "-" & fjz2 & ":" & fjz1)
                        ElseIf fjz <> Nothing AndAlso fjz1 <> Nothing AndAlso cm1 <> Nothing Then
                            Tempc.Add(zdl & ":" & DcJmJmZf(CStr(cy1(k)), DcDm.解密, ysmm) & vbCrLf & "-" & cm1 & ":" & fjz & vbCrLf & "-" & fjz2 & ":" & fjz1)
                        End If
                    Else
                        Tempc.Add(zdl & ":" & DcJmJmZf(CStr(cy1(k)), DcDm.解密, ysmm) & vbCrLf & "-" & cm1 & ":" & fjz2)
                    End If
                End If
            Next

            ' xtczWordArray is only reassigned when something was accepted.
            If Tempc.Count > 0 Then
                ReDim xtczWordArray(Tempc.Count - 1)
                For k As Integer = 1 To Tempc.Count
                    xtczWordArray(k - 1) = CStr(Tempc(k))
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills arrXsdc with "entry  meaning" suggestions for a word. It first takes entries of the
    ''' same length differing in one character. While fewer than seven are found, it adds entries
    ''' one character longer that begin with Word or equal it after their first character. It then
    ''' adds entries one shorter that equal Word without its last or first character. Word here is
    ''' the parameter and hides the module-wide Word used elsewhere, and arrXsdc is untouched when
    ''' nothing is found.
    ''' </summary>
    Friend Sub SeekXsdc(ByVal Word As String, ByRef arrXsdc() As String)
        If Word = Nothing Then Exit Sub

        Dim cm0, cm1 As String, str As String = Nothing
        Dim rowCount As Integer
        Dim lenWord As Integer
        Dim jscm As New Collection  '得到的词的集合
        lenWord = Len(Word)
        ' Only entries within one character of Word's length are loaded, and all their meanings
        ' are decrypted once up front.
        Dim strsql = "select CM,CY from zhck where (len(CM)>=" & lenWord - 1 & " and len(CM)<= " & lenWord + 1 & ")"
        Dim bl As Boolean = DataSeek(DirPath & "data\zhck.mdb", "zhck", strsql)
        Dim strzd(), strcy() As String

        If bl = True Then
            rowCount = MdbTable.Rows.Count
            ReDim strzd(rowCount - 1)
            ReDim strcy(rowCount - 1)
            For a = 0 To rowCount - 1
                MdbRow = MdbTable.Rows(a)
                strzd(a) = CStr(MdbRow(0))
                strcy(a) = DcJmJmZf(CStr(MdbRow(1)), DcDm.解密, ysmm)
            Next

            MdbTable.Dispose()
            MdbRow.Delete()
        End If

        ' Deleting character i from both Word and a same-length entry and comparing the results
        ' finds single substitutions. For "cat", i = 1 compares "at" and matches "bat", and i = 3
        ' compares "ca" and matches "car". A deletion equal to the previous one, as with double
        ' letters, is skipped.
        For indexCount = 1 To lenWord
            cm0 = Mid$(Word, 1, indexCount - 1) & Mid$(Word, indexCount + 1)
            If cm0 <> str Then
                str = cm0
                For b = 0 To UBound(strzd)
                    cm1 = strzd(b)
                    If Len(cm1) = Len(cm0) + 1 AndAlso cm1 <> Word AndAlso Mid$(cm1, 1, indexCount - 1) & Mid$(cm1, indexCount + 1) = cm0 Then
                        jscm.Add(cm1 & "  " & strcy(b))
                    End If
                Next
            End If
        Next
        lenWord = jscm.Count
        ' The collection has no keys, so an entry found by more than one rule appears more than
        ' once.
        If lenWord < 7 Then
            lenWord = Word.Length
            For b = 0 To UBound(strzd)
                cm0 = strzd(b)
                If cm0.Length > lenWord Then
                    If Mid$(cm0, 1, lenWord) = Word Then
                        jscm.Add(cm0 & "  " & strcy(b))
                    ElseIf Mid(cm0, 2) = Word Then
                        jscm.Add(cm0 & "  " & strcy(b))
                    End If
                End If
            Next
        End If

        lenWord = jscm.Count
        If lenWord < 7 Then
            lenWord = Word.Length
            For b = 0 To UBound(strzd)
                cm0 = strzd(b)
                If cm0.Length < lenWord Then
                    If Mid$(Word, 1, lenWord - 1) = cm0 Then
                        jscm.Add(cm0 & "  " & strcy(b))
                    ElseIf Mid(Word, 2) = cm0 Then
                        jscm.Add(cm0 & "  " & strcy(b))
                    End If
                End If
            Next
        End If

        lenWord = jscm.Count
        If lenWord > 0 Then
            ReDim arrXsdc(lenWord - 1)
            For i = 0 To lenWord - 1
                arrXsdc(i) = CStr(jscm(i + 1))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Starts the download and returns at once; the result arrives through myWebclient's events. A
    ''' URL that is not absolute makes the Uri constructor throw here.
    ''' </summary>
    Friend Sub DownBackImgForUrl(ByVal url As String, ByVal bdFile As String)
        myWebclient.DownloadFileAsync(New Uri(url), bdFile) '从web下载文件

    End Sub


    '目录树填充方式, 利用 ArrayStr ,或 Array ;
    Friend Sub fill_treeleaf(ByVal arraylb As System.Array, ByVal n As Byte)
        ' Adds arraylb's items as TreeView1 nodes with Tag = n + j. With n = 0 they become root
        ' nodes tagged 0, 1, 2, ...; any other n adds them under the selected node.
        Dim nodeText As String = Nothing
        Dim treeNode1 As System.Windows.Forms.TreeNode = Nothing
        Dim j As Integer

        Try
            For j = 0 To arraylb.Length - 1
                treeNode1 = New System.Windows.Forms.TreeNode
                nodeText = arraylb(j)
                treeNode1.Tag = n + j 'n 作为节点Tag中的ID值
                If n = 0 Then
                    treeNode1.Text = nodeText
                    MeNet.TreeView1.Nodes.Add(treeNode1)     '第一层的节点
                ElseIf MeNet.TreeView1.SelectedNode.Nodes.Count < arraylb.Length Then
                    treeNode1.Text = nodeText
                    MeNet.TreeView1.SelectedNode.Nodes.Add(treeNode1)         '第二层的节点
                End If
            Next
        Catch ex As Exception
            DrawInfor("节点载入错误！", False, "失败")

        End Try

    End Sub

    ''' <summary>
    ''' Counts the node and its ancestors: a root node returns 1, its child 2.
    ''' </summary>
    Friend Function NodeLevel(ByVal n As System.Windows.Forms.TreeNode) As Byte
        Dim NodeLb As Byte = 1    '根节点
        Do While Not n.Parent Is Nothing
            n = n.Parent
            NodeLb += CByte(1)
        Loop
        Return NodeLb
    End Function
    '清除临时文件
    Friend Sub ClearTempImg()

        ' Only files directly in tempImg are removed, and a file still in use is skipped.
        Dim diskFileName As Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(DirPath & "tempImg")
        For Each deleteFile As String In diskFileName
            Try
                File.Delete(deleteFile)
            Catch ex As Exception

            End Try
        Next

    End Sub
    '声音播放
    Friend Sub subSoundPlay(ByVal strSoundName As String)
        ' Plays DirPath\music\<name> only when that file exists; otherwise does nothing.
        Dim mPlayer As New Media.SoundPlayer
        Dim strWavName As String
        Dim strFileName As String

        strWavName = strSoundName

        strFileName = DirPath & "\music\" & strWavName

        If IO.File.Exists(strFileName) Then
            mPlayer.SoundLocation = strFileName
            mPlayer.LoadAsync()
            mPlayer.Play()
        End If

        mPlayer.Dispose()

    End Sub

    '   取得网页上的信息
    Public Function gethtml(ByVal u As String, ByVal bm As String) As String
        ' Only "utf-8" and "gb2312" fetch anything; any other bm returns "" without a request.
        ' "gb2312" decodes with Encoding.Default, the system's ANSI code page, and any download
        ' error also returns "".
        Dim url As String
        url = u
        Dim wc As New WebClient
        Dim bt() As Byte
        Dim str As String
        str = ""
        Try

            If bm = "utf-8" Then
                bt = wc.DownloadData(url)
                str = System.Text.Encoding.UTF8.GetString(bt)
            ElseIf bm = "gb2312" Then
                bt = wc.DownloadData(url)
                str = System.Text.Encoding.Default.GetString(bt)
            End If
            gethtml = str
        Catch ex As Exception
            gethtml = ""
        End Try

    End Function


    ''' <summary>
    ''' Moves souFile to desFile when desFile does not exist. When it does, souFile is deleted and
    ''' desFile kept; a missing souFile changes nothing.
    ''' </summary>
    Public Sub FileRename(ByVal souFile As String, ByVal desFile As String)
        If File.Exists(souFile) Then
            If Not File.Exists(desFile) Then
                Rename(souFile, desFile)
            Else
                File.Delete(souFile)
            End If
        End If
    End Sub

    '网络文件的下载
    Friend Function FtpDownFile(ByVal bdFile As String, ByVal netFile As String, ByVal fileSize As Integer) As Boolean
        ' Downloads netFile from the fixed remote directory of the FTPAccess server to bdFile. A
        ' failed login or directory change shows a message and returns False. If the result is
        ' smaller than fileSize bytes, it is deleted and the backup put back: fileSize 100000 with
        ' 80000 received restores the old file and returns False.
        Dim tempFile As String = Nothing
        Try
            Dim myftp As New FTPAccess
            If myftp.Login = False Then
                MsgBox("连接数据失败，不能下载，请另选时段进行！")
                Return False
            End If
            If myftp.ChangeDirectory("/wwwroot/qcmd") = False Then
                MsgBox("查找目录失败，不能下载，请另选时段进行！")
                Return False
            End If
            ' An existing bdFile is copied to bdFile.bak before the download overwrites it, so a
            ' short download can be rolled back.
            If File.Exists(bdFile) Then
                tempFile = bdFile & ".bak"
                If File.Exists(tempFile) Then File.Delete(tempFile)
                File.Copy(bdFile, tempFile, True)
            End If
            myftp.DownloadFile(netFile, bdFile, True) '并保存至本地特定目录
            myftp.CloseConnection()
            myftp.QUIT()
            Dim fileInfor As New System.IO.FileInfo(bdFile)

            If fileInfor.Length < fileSize Then
                MsgBox("下载错误,请重新启动或另选时段使用！", MsgBoxStyle.Information, "友情提示")
                File.Delete(bdFile)
                If tempFile <> Nothing Then
                    File.Copy(tempFile, bdFile, True)
                    File.Delete(tempFile)
                End If
                Return False
            End If

            If tempFile <> Nothing Then File.Delete(tempFile)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' A synchronous GET with a 5-second timeout, copied to Filename (created or truncated) in
    ''' chunks of 1025 bytes, since by(1024) has indices 0 to 1024. The loop ends when Read returns
    ''' 0.
    ''' </summary>
    Friend Sub DownFile(ByVal URL As String, ByVal Filename As String)
        Dim Myrq As HttpWebRequest = CType(HttpWebRequest.Create(URL), HttpWebRequest)
        Myrq.Timeout = 5000 '设置将请求中止的超时期限
        Dim Myrp As HttpWebResponse = CType(Myrq.GetResponse(), HttpWebResponse)
        Dim totalBytes As Long = Myrp.ContentLength
        Dim st As System.IO.Stream = Myrp.GetResponseStream
        Dim so As System.IO.Stream = New System.IO.FileStream(Filename, System.IO.FileMode.Create)
        Dim IntSize As Integer

        Dim by(1024) As Byte
        IntSize = st.Read(by, 0, by.Length)
        While IntSize > 0
            so.Write(by, 0, IntSize)
            IntSize = st.Read(by, 0, by.Length)
        End While
        so.Close()
        st.Close()
    End Sub
    '网络文件下载
    Friend Sub FileDown(ByVal URL As String, ByVal saveFile As String)

        ' Reads the response into one buffer of 2,000,001 bytes before writing. Reading stops at
        ' the end of the stream or when the buffer is full, so at most that many bytes are saved.
        ' The timeout is 60 seconds.
        Dim Myrq As HttpWebRequest = CType(HttpWebRequest.Create(URL), HttpWebRequest)
        Myrq.Timeout = 60000
        Dim st As Stream = CType(Myrq.GetResponse(), HttpWebResponse).GetResponseStream

        Dim data(2000000) As Byte
        Dim Length = data.Length
        Dim totalSize As Integer = 0
        ' Read may return fewer bytes than asked, so the offset moves by readSize and the space
        ' left shrinks until the stream ends.
        While Length > 0
            Dim readSize As Integer = st.Read(data, totalSize, Length)
            If readSize = 0 Then Exit While
            totalSize += readSize
            Length -= readSize
        End While
        Dim writeStream As New FileStream(saveFile, FileMode.Create, FileAccess.Write)
        writeStream.Write(data, 0, totalSize)
        st.Close()
        writeStream.Close()

    End Sub

    ''' <summary>
    ''' A nonzero result from InternetCheckConnection for url maps to True.
    ''' </summary>
    Friend Function NetLinked(ByVal url As String) As Boolean
        Return InternetCheckConnection(url, 1, 0) <> 0
    End Function

    ''' <summary>
    ''' Restores a database archive. The ".rar" beside fileName is decrypted by JmjmFile with "out",
    ''' and the result is unzipped into DirPath\data\. Each failing step returns False, and an
    ''' exception also deletes the decrypted copy and beeps.
    ''' </summary>
    Friend Function FileJmJys(ByVal fileName As String) As Boolean
        Dim restoreFile As String = Nothing
        Try
            Dim bakFileName As String = Replace(fileName, ".mdb", ".rar")
            If Not JmjmFile(bakFileName, ysmm, "out") Then
                Return False
            End If
            ' The decrypted archive is expected next to the .rar, with "me" inserted before the
            ' extension.
            restoreFile = Replace(bakFileName, ".rar", "me.rar")

            If Not ClsZip.UnZipFile(restoreFile, DirPath & "data\") Then
                Return False
            End If
        Catch ex As Exception
            If File.Exists(restoreFile) Then File.Delete(restoreFile)
            Beep()
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs sql against a decrypted copy of dataName and leaves the result in the shared MdbTable,
    ''' with MdbRow on its first row. The copy lives in SjkLsWjj with the extension changed to
    ''' ".gif": for data\zhck.mdb it is SjkLsWjj\zhck.gif. That cache is made once from data\zhck.db
    ''' by copying it to SjkLsWjj, decrypting it to zhckme.db, copying that to the cache name and
    ''' deleting both temporaries; later calls reuse it. Returns False when no .db exists,
    ''' decryption fails, the query fails or it returns no rows.
    ''' </summary>
    Function DataSeek(ByVal dataName As String, ByVal strTable As String, ByVal sql As String) As Boolean
        Dim tpdataName As String = Nothing, restoreFile As String = Nothing
        Dim mdf As String = ".gif"
        Dim xf As String = Mid$(dataName, InStrRev(dataName, "\") + 1)
        xf = Replace(xf, ".mdb", mdf)
        xf = SjkLsWjj & xf
        If Not File.Exists(xf) Then
            dataName = Replace(dataName, ".mdb", ".db")
            If IO.File.Exists(dataName) Then
                tpdataName = Mid$(dataName, InStrRev(dataName, "\") + 1)
                restoreFile = SjkLsWjj & tpdataName
                File.Copy(dataName, restoreFile, True)
                If IO.File.Exists(restoreFile) Then
                    ' JmjmFile with "out" is expected to write the decrypted copy as "<name>me.db"
                    ' beside its input. On failure that file is removed if present and False is
                    ' returned.
                    Dim jmOk As Boolean = JmjmFile(restoreFile, ysmm, "out")
                    restoreFile = Replace(restoreFile, ".db", "me.db")
                    If jmOk Then
                        dataName = Replace(restoreFile, "me.db", mdf)
                        File.Copy(restoreFile, dataName, True)
                        Try
                            File.Delete(restoreFile)
                            restoreFile = restoreFile.Replace("me.db", ".db")
                            File.Delete(restoreFile)
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            If File.Exists(restoreFile) Then File.Delete(restoreFile)
                        Catch ex As Exception

                        End Try
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            dataName = xf
        End If

        Try
            Dim dataSet As New DataSet()
            Dim strConnect As String = "Provider=Microsoft.Jet.OLEDB.4.0" & _
                ";Jet OLEDB:Database Password = YOUR_DB_PASSWORD" & _
                ";Data Source = " & dataName
            Dim conn As New OleDbConnection(strConnect)
            Dim myAdapter As New OleDbDataAdapter(sql, conn)
            ' Fill opens and closes the connection itself, and the query result becomes the first
            ' table of a new DataSet.
            myAdapter.Fill(dataSet, strTable)
            MdbTable = dataSet.Tables(0)
            ' Rows(0) throws on an empty result, so True always means at least one row. The next
            ' DataSeek overwrites MdbTable, so callers must copy results out before another
            ' lookup.
            MdbRow = MdbTable.Rows(0)

            conn.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Switches to the small 290-pixel layout. The form is clipped to the outline DrawYjjx returns
    ''' for its rectangle, and the lists move under the menu. Media controls are hidden,
    ''' FormNet.dmtRun is cleared, and the browser covers TreeView2 and opens the start page.
    ''' TreeView1 is rebuilt with the standard root nodes.
    ''' </summary>
    Friend Sub ZjsMode()
        MeNet.Width = 290
        MeNet.BackgroundImage = My.Resources.小界面2
        Dim Gp As New GraphicsPath
        Gp = DrawYjjx(New Rectangle(0, 0, MeNet.Width, MeNet.Height), 10)
        MeNet.Region = New Region(Gp)
        MeNet.MenuStrip1.Location = New Point(0, 4)
        MeNet.MenuStrip1.Height = 25
        MeNet.mnuTxtBox.Width = 100
        MeNet.mnuSeek.Image = Nothing
        MeNet.mnuSeek.Width = 41
        MeNet.MenuStrip1.PerformLayout() 'Mono改了定宽项的宽度不重排工具栏

        With MeNet.TreeView1
            .Top = 45
            .Height = 398
        End With
        MeNet.TreeView2.Height = MeNet.TreeView1.Height
        MeNet.TreeView2.Top = MeNet.TreeView1.Top

        MeNet.kcd.Visible = False
        MeNet.APlayer.Visible = False
        MeNet.PanelUp.Visible = False

        FormNet.dmtRun = False
        With MeNet.WebBrowser1
            .Size = MeNet.TreeView2.Size
            .Location = MeNet.TreeView2.Location
            .BringToFront()
            .Navigate("http://www.ourhost.example/telvivik/main.htm")
            .Visible = True
        End With

        MeNet.TreeView1.SelectedNode = Nothing
        MeNet.TreeView1.Nodes.Clear()
        fill_treeleaf(New String() {"清词丽句", "结果库总", "记录号", "音码", "词目", "字数", "句子", "叠字", "词性", "结构", "音韵", "趣味", "词义", "分类", "相对", "娱乐", "英语"}, 0)

    End Sub

    ''' <summary>
    ''' Switches to the 800-pixel layout with the picture panel. The background is replaced by the
    ''' resource scaled to FormNet.xcW by FormNet.xcH while BackLockYN is raised. The ShowDmt thread
    ''' starts only when FormNet.dmtRun was False, so repeated calls do not start a second thread,
    ''' and only then is the lock lowered. The browser then covers PanelUp and TreeView1 is rebuilt.
    ''' </summary>
    Friend Sub DmtMode()
        MeNet.Width = 800
        MeNet.BackgroundImage = My.Resources.大界面2
        Dim Gp As New GraphicsPath
        Gp = DrawYjjx(New Rectangle(0, 0, MeNet.Width, MeNet.Height), 10)
        MeNet.Region = New Region(Gp)
        ' xcW is taken from the panel width before the background is scaled to it.
        FormNet.xcW = MeNet.PanelUp.Width
        MeNet.MenuStrip1.Location = New Point(98, 10)
        MeNet.mnuTxtBox.Width = 310
        MeNet.kcd.Visible = True

        MeNet.APlayer.Visible = True
        MeNet.WebBrowser1.Width = MeNet.PanelUp.Width

        MeNet.TreeView2.SelectedNode = Nothing
        MeNet.TreeView2.Nodes.Clear()
        MeNet.TreeView2.Nodes.Add("先在左边列表中选择项目！")
        MeNet.Label1.Visible = False
        BackLockYN = True '锁定，不更新，显示用Backimg
        BackImg = New Bitmap(My.Resources.wtbj, FormNet.xcW, FormNet.xcH)
        BackImg0 = BackImg
        imgLock = BackImg
        MeNet.PanelUp.Visible = True
        ' FormNet.dmtRun guards the thread start; ZjsMode and WbMode clear it.
        If FormNet.dmtRun = False Then
            FormNet.dmtRun = True
            imgLock = BackImg
            BackLockYN = False '解锁

            '大模式下显示看图的内容；
            Dim t1 As New Thread(AddressOf MeNet.ShowDmt) With {.IsBackground = True}
            ' IsBackground lets the process exit without waiting for ShowDmt.
            t1.Start()
        End If

        With MeNet.WebBrowser1
            .Size = MeNet.PanelUp.Size
            .Location = MeNet.PanelUp.Location
            .BringToFront()
            .Navigate("http://www.ourhost.example/telvivik/main.htm")
            .Visible = True
        End With
        MeNet.TreeView1.SelectedNode = Nothing
        MeNet.TreeView1.Nodes.Clear()
        fill_treeleaf(New String() {"清词丽句", "结果库总", "记录号", "音码", "词目", "字数", "句子", "叠字", "词性", "结构", "音韵", "趣味", "词义", "分类", "相对", "娱乐", "英语"}, 0)

    End Sub

    ''' <summary>
    ''' Switches to the 550-pixel layout. The picture panel and player are hidden and FormNet.dmtRun
    ''' is cleared. Label1 moves onto the form at PanelUp's position, at the same 258x384 size the
    ''' browser then takes, and both trees are reset.
    ''' </summary>
    Friend Sub WbMode()
        MeNet.Width = 550
        MeNet.BackgroundImage = My.Resources.大界面2
        Dim Gp As New GraphicsPath
        Gp = DrawYjjx(New Rectangle(0, 0, MeNet.Width, MeNet.Height), 10)
        MeNet.Region = New Region(Gp)

        MeNet.MenuStrip1.Left = 75
        MeNet.mnuTxtBox.Width = 250
        MeNet.kcd.Visible = False
        MeNet.PanelUp.Visible = False
        FormNet.xcW = MeNet.PanelUp.Width

        With MeNet.Label1
            .Parent = MeNet
            .Size = New Size(258, 384)
            .Left = MeNet.PanelUp.Left + 1
            .Top = MeNet.PanelUp.Top
            .Visible = True
        End With

        MeNet.APlayer.Visible = False
        FormNet.dmtRun = False

        With MeNet.WebBrowser1
            .Size = New Size(258, 384)
            .Location = MeNet.PanelUp.Location
            .BringToFront()
            .Navigate("http://www.ourhost.example/telvivik/main.htm")
            .Visible = True
        End With

        MeNet.TreeView2.SelectedNode = Nothing
        MeNet.TreeView2.Nodes.Clear()
        MeNet.TreeView2.Nodes.Add("先在左边列表中选择项目！")
        MeNet.TreeView1.SelectedNode = Nothing
        MeNet.TreeView1.Nodes.Clear()
        fill_treeleaf(New String() {"清词丽句", "结果库总", "记录号", "音码", "词目", "字数", "句子", "叠字", "词性", "结构", "音韵", "趣味", "词义", "分类", "相对", "娱乐", "英语"}, 0)
    End Sub

    ''' <summary>
    ''' Runs strSql through DataSeek and copies each row into arrData as a string whose shape
    ''' depends on CxFs, tableName and nodeText. In "趣味" mode on hzck it is columns 2 and 0 joined,
    ''' then columns 1, 3 and 4 separated by commas. When the SQL text contains "ID", or in "娱乐"
    ''' mode except for the two named nodes, it is column 2 then column 0; otherwise column 0 only.
    ''' Returns False only when DataSeek fails.
    ''' </summary>
    Friend Function GetArrData(ByRef arrData() As String, ByVal strData As String, ByVal tableName As String, ByVal strSql As String, ByVal nodeText As String) As Boolean
        Dim nwcm, rowCount As Integer, bl As Boolean

        bl = DataSeek(strData, tableName, strSql)

        If bl = True Then
            rowCount = MdbTable.Rows.Count
            If rowCount > 0 Then
                ReDim arrData(rowCount - 1)
                If CxFs = "趣味" And tableName = "hzck" Then
                    For nwcm = 0 To rowCount - 1
                        MdbRow = MdbTable.Rows(nwcm)
                        arrData(nwcm) = MdbRow(2) & MdbRow(0) & "," & MdbRow(1) _
                        & "," & MdbRow(3) & "," & MdbRow(4)
                    Next
                Else
                    For nwcm = 0 To rowCount - 1
                        MdbRow = MdbTable.Rows(nwcm)
                        ' This test is on the SQL text, so any occurrence of "ID" in it selects
                        ' this shape.
                        If InStr(strSql, "ID") > 0 Then
                            arrData(nwcm) = CStr(MdbRow(2) & MdbRow(0))
                        ElseIf CxFs = "娱乐" Then
                            If nodeText = "衔尾相随" Then
                                arrData(nwcm) = CStr(MdbRow(0))
                            ElseIf nodeText = "成语接龙" Then
                                arrData(nwcm) = CStr(MdbRow(0))
                            Else
                                arrData(nwcm) = CStr(MdbRow(2) & MdbRow(0))
                            End If
                        Else
                            arrData(nwcm) = CStr(MdbRow(0))
                        End If
                    Next
                End If
                MdbTable.Dispose()
                MdbRow.Delete()
            Else
                ' The empty-result branch leaves arrData with one empty element and still returns
                ' True.
                DrawInfor("没有查到数据！", False, "失败")
                ReDim arrData(0)
            End If
        Else
            DrawInfor("基本数据查询失败！", False, "失败")
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' Returns a copy of inputImage whose visible pixels all get alpha alp, while fully transparent
    ''' pixels stay transparent; on any error the original image is returned. With alp = 128, an
    ''' opaque pixel (alpha 255) becomes 128 and a pixel with alpha 0 stays 0.
    ''' </summary>
    Friend Function DrawTransImage(ByVal inputImage As Image, ByVal alp As Byte) As Image
        Try
            ' new Bitmap(Image) produces a 32-bit ARGB bitmap, so each pixel is four bytes in B,
            ' G, R, A order, and offset 3 in each group is alpha.
            Dim bt As New Bitmap(inputImage)
            Dim B_width, B_height As Integer
            B_width = bt.Width '位图大小
            B_height = bt.Height
            '对图片进行处理，百分比透明度
            Dim xCr As New Rectangle(0, 0, B_width, B_height)
            Dim bmpData As System.Drawing.Imaging.BitmapData = bt.LockBits(xCr, ImageLockMode.[ReadWrite], bt.PixelFormat)
            Dim p As IntPtr = bmpData.Scan0
            ' Stride times height covers every row including padding, so the whole locked buffer
            ' is copied out and back.
            Dim kk As Integer = bmpData.Stride * B_height
            Dim result(kk - 1) As Byte
            Marshal.Copy(p, result, 0, kk)
            Dim k As Integer
            For k = 0 To result.Length - 4 Step 4
                If result(k + 3) > 0 Then result(k + 3) = alp
            Next
            Marshal.Copy(result, 0, p, kk)
            bt.UnlockBits(bmpData)
            result = Nothing

            Return bt
        Catch ex As Exception
            Return inputImage
        End Try
    End Function

    ''' <summary>
    ''' Reads netFile line by line into textArray until the end or the first empty line, and returns
    ''' False on any error. A file whose first line is empty yields an empty array and True.
    ''' </summary>
    Friend Function NetFileReadToArray(ByVal netFile As String, ByRef textArray() As String, ByVal ksjd As Integer) As Boolean
        Dim tempC As New Collection
        Dim strRead As String, stream As Stream
        Try
            Dim MyClient As New WebClient
            stream = MyClient.OpenRead(netFile)
            stream.ReadTimeout = 3000
            Dim sreader As New StreamReader(stream)
            Dim listK As Integer = 0
            Do
                strRead = sreader.ReadLine()
                If strRead = "" Or strRead = Nothing Then Exit Do
                tempC.Add(strRead)
                listK += 1
            Loop
            stream.Close()
            sreader.Close()

            Dim endK As Integer = tempC.Count
            ' With no lines, endK is 0 and ReDim (-1) gives a zero-length array.
            ReDim textArray(endK - 1)
            Dim k As Integer
            For k = 1 To endK
                textArray(k - 1) = CStr(tempC(k))
            Next
            tempC.Clear()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets RegYN from whether a per-machine file named after Jqm can be read from the server. If
    ''' config.xml records registration, a readable file keeps RegYN True and a failure writes False
    ''' back. Otherwise the plain file is tried, then the one with "dj" appended, and either one
    ''' sets RegYN True and writes True. Only reachability is tested; the line read is discarded. A
    ''' config value that cannot convert to Boolean makes the If throw, leaving RegYN False.
    ''' </summary>
    Friend Sub RegCheck()
        Dim stream As Stream
        Dim MyClient As New WebClient
        ' The machine id is computed once and reused afterwards.
        If Jqm = Nothing Then Jqm = GetMachineId() '进行机器码更新
        Try
            Dim strName As String = ReadXml(DirPath & "data\config.xml", "用户注册", "title")
            Dim timeOkFile As String = "http://www.ourhost.example/telvivik/zcyh/" & Jqm & ".txt"

            If strName Then
                Try
                    '验试网络是否已初始化
                    stream = MyClient.OpenRead(timeOkFile)
                    stream.ReadTimeout = 6000
                    Dim sreader As New StreamReader(stream)
                    sreader.ReadLine()
                    stream.Close()
                    sreader.Close()
                    RegYN = True
                Catch ex As Exception
                    RegYN = False
                    ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "False")
                End Try
            Else
                Try
                    '验试网络是否已初始化
                    stream = MyClient.OpenRead(timeOkFile)
                    stream.ReadTimeout = 5000
                    Dim sreader As New StreamReader(stream)
                    sreader.ReadLine()
                    stream.Close()
                    sreader.Close()
                    RegYN = True
                    ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "True")
                Catch ex As Exception                    '如果没有注册的，验试一下是不是试用

                    timeOkFile = "http://www.ourhost.example/telvivik/zcyh/" & Jqm & "dj.txt"
                    Try
                        '验试网络是否已初始化机器码
                        stream = MyClient.OpenRead(timeOkFile)
                        stream.ReadTimeout = 5000
                        Dim sreader As New StreamReader(stream)
                        sreader.ReadLine()
                        stream.Close()
                        sreader.Close()
                        RegYN = True
                        ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "True")
                    Catch ex1 As Exception
                        RegYN = False

                    End Try
                End Try

            End If

        Catch ex As Exception
            RegYN = False
        End Try

    End Sub

    ''' <summary>
    ''' Shows strInfor in the menu text box and plays sound\&lt;soundName&gt;.wav, beeping if that
    ''' file is missing; a Nothing soundName is silent. With yn True, the box and the search item
    ''' are enabled and the box is focused with the caret after the first character.
    ''' </summary>
    Friend Sub DrawInfor(ByVal strInfor As String, ByVal yn As Boolean, ByVal soundName As String)
        MeNet.mnuTxtBox.Text = strInfor
        If yn Then
            MeNet.mnuTxtBox.Enabled = True
            MeNet.mnuTxtBox.SelectionStart = 1
            MeNet.mnuTxtBox.Focus()
            MeNet.mnuSeek.Enabled = True
        Else
            Dim tpCkmc As String = ""
            Try
                tpCkmc = MeNet.TreeView1.SelectedNode.Text
            Catch ex As Exception

            End Try

            If tpCkmc <> "音码" AndAlso tpCkmc <> "词义" AndAlso tpCkmc <> "成语接龙" Then
                Try
                    If MeNet.TreeView1.SelectedNode.Parent Is Nothing = False Then
                        tpCkmc = MeNet.TreeView1.SelectedNode.Parent.Text
                        If tpCkmc <> "词目" AndAlso tpCkmc <> "综合单词" Then
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        If soundName <> Nothing Then
            Dim soundFile As String = DirPath & "sound\" & soundName & ".wav"
            If File.Exists(soundFile) Then
                Dim SoundPlayBox As New System.Media.SoundPlayer()
                SoundPlayBox.SoundLocation = soundFile
                SoundPlayBox.LoadAsync()
                SoundPlayBox.Play()
            Else
                Beep()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Plays sound\&lt;sxname&gt;.wav, or beeps when it is missing.
    ''' </summary>
    Friend Sub PlaySx(ByVal sxname As String)
        Dim soundFile As String = DirPath & "sound\" & sxname & ".wav"
        If File.Exists(soundFile) Then
            Dim SoundPlayBox As New System.Media.SoundPlayer()
            SoundPlayBox.SoundLocation = soundFile
            SoundPlayBox.LoadAsync()
            SoundPlayBox.Play()
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Logs in with FTPAccess, requests the file list of the image directory and closes the
    ''' connection; nothing happens when login fails.
    ''' </summary>
    Friend Sub GetFtpImgName()
        Dim myftp As New FTPAccess
        If myftp.Login Then
            If myftp.ChangeDirectory("/wwwroot/source/imagezy") Then
                Dim strName As String = Nothing
                myftp.GetFileList(strName)

            End If
            myftp.CloseConnection()
            myftp.QUIT()
        End If
    End Sub
    '操下随机播放
    Friend Sub PlaySjMusic()
        ' Picks one random line from the online MIDI list and plays it in APlayer in loop mode.
        ' Errors or an empty list leave playback unchanged.
        Dim strNameFile As String = "http://www.ourhost.example/allmusic/midi/midiMusicList.txt"
        Try
            Dim strSjmusic As String = ReadWebCode(strNameFile, "utf")
            If strSjmusic <> Nothing Then

                Dim strSjmc() As String = strSjmusic.Split(vbCrLf)
                Randomize()
                ' The index runs from 0 to Length-1, so any line, including a trailing empty one,
                ' can be chosen.
                Dim k As Integer = Int(Rnd() * strSjmc.Length)
                Dim Musicname As String = strSjmc(k)
                ' Any LF left from the line split is removed so the address ends with the file
                ' name.
                Musicname = Musicname.Replace(vbLf, "")
                Musicname = "http://www.ourhost.example/allmusic/midi/" & Musicname
                strSjmc = Nothing
                MeNet.APlayer.URL = Musicname
                MeNet.APlayer.Ctlcontrols.play()
                MeNet.APlayer.settings.setMode("loop", True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the lyric page for yyname, writes its lines to tempImg\&lt;yyname&gt;.lrc in the
    ''' system ANSI encoding, and parses it with GetLrc; does nothing when NetLinkYN is False.
    ''' Parsing depends only on the file existing, so if the download fails but an .lrc from an
    ''' earlier call is there, that file is parsed.
    ''' </summary>
    Friend Sub ReaderGc(ByVal yyname As String)
        If NetLinkYN = False Then Exit Sub
        Dim lrcok As Boolean = False, strLrcFile As String = Nothing
        yyname = yyname.Replace(vbLf, "")
        Dim strWeb As String = "http://www.ourhost.example/telvivik/lrc/" & yyname & ".htm"
        Try
            Dim strOk() As String = Nothing, strok1 As String
            strok1 = ReadWebCode(strWeb, "utf")
            ' Nothing from ReadWebCode leaves both strOk and strLrcFile Nothing, and
            ' File.Exists(Nothing) then returns False.
            If strok1 <> Nothing Then strOk = strok1.Split(vbCrLf)

            If strOk Is Nothing = False Then
                strLrcFile = DirPath & "tempImg\" & yyname & ".lrc"
                Dim sw As New StreamWriter(strLrcFile, False, System.Text.Encoding.Default) With {.NewLine = vbCrLf} 'GetLrc按回车分行
                For k As Integer = 0 To UBound(strOk)
                    strOk(k) = strOk(k).Replace(vbLf, "")
                    sw.WriteLine(strOk(k))
                Next

                sw.Close() : sw = Nothing
                strOk = Nothing
            End If
        Catch ex As Exception
            lrcok = False
        End Try
        If File.Exists(strLrcFile) Then lrcok = True

        If lrcok Then
            GetLrc(strLrcFile)
        End If

    End Sub

    ''' <summary>
    ''' Parses an LRC file into LrcHx (times in seconds), LrcGc (lyric text) and LrcBj ("0" for
    ''' each), sorted by time. A line whose first tag starts with two digits gives one entry per
    ''' tag, so "[00:10.00][01:20.00]hi" gives (10, "hi") and (80, "hi"). Lines like "[ti:...]" are
    ''' skipped because Val("ti") is 0. Any error clears the arrays and returns.
    ''' </summary>
    Friend Sub GetLrc(ByVal strFile As String)
        Dim jsq As Short '歌词总条数
        Dim myClient As New WebClient
        Dim str As String
        ' WebClient.OpenRead accepts a local path here, and the text is decoded as GB2312.
        Dim stream As Stream = myClient.OpenRead(strFile)
        Dim streamReader As New StreamReader(stream, System.Text.Encoding.GetEncoding("gb2312"))
        str = streamReader.ReadToEnd()
        Dim gcText() As String = str.Split(vbCrLf)
        jsq = gcText.Length
        ' Five or fewer lines are taken as lyrics run together, so the text is split at every "["
        ' instead, and the bracket is restored below.
        If jsq <= 5 Then '是连续的，不是一行一句
            gcText = str.Split("[")
        End If
        jsq = gcText.Length
        stream.Close()
        streamReader.Close()

        Dim jszj, klc As Integer
        ' The arrays get 3*jsq+1 entries up front and are trimmed to the real count klc after
        ' parsing.
        Dim SjCxLc(3 * jsq) As Single    '时间参数
        Dim SjCgc(3 * jsq) As String        '显示的歌词

        Dim strhlc, strgc, tp_Str, tplzqbl As String
        Dim sxs, kszj_1, kssj, xssj As Integer
        Dim bl As Boolean
        For j As Integer = 0 To jsq - 1
            strgc = Trim(gcText(j))
            strgc = Replace(strgc, vbLf, "")

            If Mid$(strgc, 1, 1) <> "[" Then strgc = "[" & strgc
            sxs = CountSonString(strgc, "[")
            jszj = InStrRev(strgc, "]")
            strhlc = Mid$(strgc, jszj + 1)
            strhlc = Replace(strhlc, ":", "：")
            ' Text after the last "]" is the lyric; ":" becomes "：" and an empty lyric is stored
            ' as "music".
            If strhlc = "" Then strhlc = "music"
            kssj = InStr(strgc, "[")
            tp_Str = Mid$(strgc, kssj + 1, 2)
            bl = False
            If Val(tp_Str) > 0 Then
                bl = True
            ElseIf tp_Str = "00" Then
                bl = True
            End If
            If bl Then
                Try
                    For i As Integer = 1 To sxs
                        kszj_1 = SonIndexMonth(strgc, "[", i)
                        kssj = SonIndexMonth(strgc, "]", i)
                        If kssj > kszj_1 Then
                            tplzqbl = Mid$(strgc, kszj_1 + 1, kssj - kszj_1 - 1)

                            If InStr(tplzqbl, ":") > 0 Then
                                ' Minutes are the first two characters and seconds start at the
                                ' fourth: "01:23.45" gives 1*60 + 23.45 = 83.45. A tag without ":"
                                ' is read as plain seconds.
                                SjCxLc(klc) = Val(Mid$(tplzqbl, 1, 2)) * 60 + Val(Mid$(tplzqbl, 4))
                            Else
                                SjCxLc(klc) = Val(tplzqbl)
                            End If
                            SjCgc(klc) = strhlc
                            klc = klc + 1
                        End If
                    Next
                Catch ex As Exception
                    SjCgc = Nothing : SjCxLc = Nothing : LrcGc = Nothing
                    SetProcessWorkingSetSize()
                    Exit Sub
                End Try
            End If
        Next

        ReDim Preserve SjCxLc(klc - 1)
        ReDim Preserve SjCgc(klc - 1)
        LrcGc = Nothing
        ReDim LrcHx(klc - 1)
        ReDim LrcGc(klc - 1)
        ReDim LrcBj(klc - 1)
        ' Sorting the times as keys carries each lyric along with its time.
        Array.Sort(SjCxLc, SjCgc)
        Dim tpcx As New System.Text.StringBuilder

        For i = 0 To klc - 1
            LrcHx(i) = SjCxLc(i)
            strgc = SjCgc(i)
            tpcx.Append(strgc & vbCrLf)
            kssj = InStr(strgc, "{")
            xssj = InStr(strgc, "}")
            LrcGc(i) = strgc
            LrcBj(i) = "0"
        Next
        SjCgc = Nothing '缩时初
        SjCxLc = Nothing
        SetProcessWorkingSetSize()

    End Sub


    ''' <summary>
    ''' Prepares the display text for Word.cm. GetCzText runs first, then SeekSltImg unless CxFs is
    ''' "音乐词展". A "中文句子" is broken at its first full-width comma into two lines. cmwzImg is drawn
    ''' with Draw3DCm, except for "英语句子", where it is cleared.
    ''' </summary>
    Friend Sub GetCzyz()
        Call GetCzText()
        If CxFs <> "音乐词展" Then Call SeekSltImg()
        If Cznr = "中文句子" Then
            Try
                If InStr(Word.cm, "，") > 0 Then
                    Dim strText As String()
                    ' Only the first two pieces are kept: "春眠不觉晓，处处闻啼鸟" becomes two lines, and
                    ' text after a second comma is dropped.
                    strText = Word.cm.Split("，")
                    Word.cm = strText(0) & vbCrLf & strText(1)
                End If
            Catch ex As Exception

            End Try
        End If
        If Cznr <> "英语句子" Then
            cmwzImg = Draw3DCm(Word.cm)
        Else
            cmwzImg = Nothing
        End If

    End Sub

End Module
