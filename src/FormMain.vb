Imports System.IO

Public Class FormMain
    Private xmlValue As String
    Private bdFile As String
    Private netFile As String
    Private myPic As Bitmap
    ''' <summary>
    ''' Built when the form instance is created, so Sub_Main.DirPath must already hold its final
    ''' value before FormMain is constructed.
    ''' </summary>
    Private xtpzFile As String = Sub_Main.DirPath & "data\config.xml"

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The parsed form is (x Is Nothing) = False, so this branch runs when a "FormNet" window
        ' is already open. The form then serves as a dialog chosen by its Text. Otherwise it is
        ' the startup splash.
        If Application.OpenForms.Item("FormNet") Is Nothing = False Then
            If Me.Text = "注册" Then '在线注册
                Label8.Visible = False
                TextBox1.Visible = True
                ' Load runs before Shown, so in registration mode this reads a Jqm left by an
                ' earlier splash run of Shown. Button2 copies it to the clipboard.
                TextBox1.Text = Sub_Main.Jqm
                Button2.Visible = True
            End If
            Button1.Parent = Me
            Button1.Visible = True
        Else
            ' In splash mode Label8 becomes the status line that FormMain_Shown rewrites before
            ' each startup step.
            Me.BackgroundImage = My.Resources.注册边框2
            With Label8
                .Parent = Me
                .Visible = True
                .Top = 40
            End With
        End If
    End Sub

    Private Sub FormMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim wb As String
        Dim wBrush As Brush = Brushes.Black

        ' Paint uses the same mode test as FormMain_Load, so the drawn text always matches the
        ' controls that Load made visible.
        If Application.OpenForms.Item("FormNet") Is Nothing = False Then
            If Me.Text = "关于清词丽句" Then
                wb = "清词丽句 V " & Sub_Main.NetBbh
                '画图标
                Dim imagePath As String = Sub_Main.DirPath & "image\telvivik.ico"
                ' The icon is drawn only if the file exists, and it is disposed right after
                ' drawing so its handle is not held across repaints.
                If IO.File.Exists(imagePath) Then
                    Dim ico As New Icon(imagePath)
                    Dim rect As New Rectangle(20, 20, 48, 48)

                    e.Graphics.DrawIconUnstretched(ico, rect)
                    ico.Dispose()
                End If
                '注册相关
                If Sub_Main.RegYN Then
                    e.Graphics.DrawString("已注册！", New Font("宋体", 14), Brushes.Red, 80, 35)
                Else
                    e.Graphics.DrawString("暂未注册！", New Font("宋体", 14), Brushes.Red, 80, 35)
                End If

                '版本相关
                e.Graphics.DrawString(wb, New Font("宋体", 14), Brushes.Black, 60, 80)
                wb = "作者QQ：10000001"
                e.Graphics.DrawString(wb, New Font("宋体", 12), Brushes.Blue, 60, 110)

                e.Graphics.DrawImageUnscaled(My.Resources.讲课男孩, 180, 135)

            ElseIf Me.Text = "注册" Then
                ' These strings are placed above and below TextBox1, which Load makes visible in
                ' registration mode.
                e.Graphics.DrawString("您的机器码是：", New Font("宋体", 12), wBrush, 80, 15)
                e.Graphics.DrawString("您可在上面文本框中输入得到的注册码。", New Font("宋体", 10), wBrush, 20, 70)
            End If
        Else
            ' Splash text shown while FormMain_Shown runs its checks.
            wb = "程序正在启动中，请稍候..." & vbCrLf & vbCrLf
            e.Graphics.DrawString(wb, New Font("宋体", 14), wBrush, 10, 20)

            wb = "  网站：词句网"
            wb = wb & vbNewLine & "  网址：http://www.wordsite.example" _
            & vbNewLine & "  作者邮箱：author@wordsite.example"
            e.Graphics.DrawString(wb, New Font("宋体", 12), wBrush, 10, 100)


        End If
    End Sub

    ''' <summary>
    ''' Shown runs the startup sequence only when no "FormNet" window is open, so the about and
    ''' registration dialogs skip it. The order of steps matters: the remote version file supplies
    ''' YSMM, which sjkYcl needs. The remote file is read before the version comparisons, and MeNet
    ''' is shown only after the cleanup steps have run.
    ''' </summary>
    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim xmlOK, wjdzYN As Boolean
        Dim wb As String

        Label8.Text = "检查本机信息..."
        ' Jqm is recomputed on every Shown, including dialog instances. userName is built from it.
        Sub_Main.Jqm = GetMachineId()
        Sub_Main.Word.userName = "用户：" & Sub_Main.Jqm

        If Application.OpenForms.Item("FormNet") Is Nothing Then
            wb = Nothing
            Label8.Text = "检查联网情况..."
            Label8.Refresh()
            ' NetLinkYN is assigned only when a network adapter reports available. If it ends up
            ' False, the application exits with End just below.
            If My.Computer.Network.IsAvailable Then
                Sub_Main.NetLinkYN = NetLinked("http://www.baidu.com")
            End If
            If Sub_Main.NetLinkYN = False Then
                MsgBox("网络可能不通，请检查网络！", MsgBoxStyle.Question, "提示")
                End
            End If

            Label8.Text = "检查本地版本号..."
            Label8.Refresh()
            Sub_Main.BdBbh = ReadXml(xtpzFile, "版本号", "title")

            If Sub_Main.NetLinkYN Then
                netFile = "http://www.wordsite.example/telvivik/bbh55178new.txt"
                Label8.Text = "读取网络数据..."
                Label8.Refresh()

                Try
                    Dim lineArray() As String
                    ' A Nothing result switches to plain-text mode and clears NetLinkYN, so all
                    ' later download and upgrade steps are skipped.
                    wb = ReadWebCode(netFile, "utf")
                    If wb = Nothing Then
                        MsgBox("获取远程数据失败，只能使用文本模式！", MsgBoxStyle.Information, "提示")
                        Sub_Main.NetLinkYN = False
                        Sub_Main.ShowMode = "纯文本"
                    Else
                        ' Splitting on Cr alone leaves each following line starting with Lf. The
                        ' Mid after "：" drops that Lf along with the label. For "版本号：5.2" InStr
                        ' gives 4, and Mid from 5 gives "5.2". A line without "：" makes InStr
                        ' return 0, so the whole line is kept.
                        lineArray = wb.Split(ControlChars.Cr)  '以回车换行符分行合数组
                        Sub_Main.NetBbh = Mid(lineArray(0), InStr(lineArray(0), "：") + 1)
                        Sub_Main.Hxdm = Mid(lineArray(1), InStr(lineArray(1), "：") + 1)
                        Sub_Main.YSMM = Mid(Sub_Main.Hxdm, 1, 8)
                        Sub_Main.Hxdm = Mid(Sub_Main.Hxdm, 9)

                        Sub_Main.NetSjkBbh = Mid(lineArray(2), InStr(lineArray(2), "：") + 1)
                        wb = lineArray(3)
                        wb = Mid(wb, InStr(wb, "：") + 1)
                        Dim wArray() As String = wb.Split(","c)
                        If Array.IndexOf(wArray, Sub_Main.Jqm) > -1 Then
                            xmlOK = ModifyXml(xtpzFile, "用户注册", "title", Sub_Main.Jqm)
                        End If

                        Sub_Main.stwz = Mid(lineArray(4), InStr(lineArray(4), "：") + 1)

                        lineArray = Nothing
                    End If
                Catch exception As Exception
                    PlaySx("失败")
                    MsgBox("获取网络数据失败，请检查网络！", MsgBoxStyle.Information, "提示")
                    Sub_Main.NetLinkYN = False
                End Try
            End If

            Label8.Text = "数据库预处理..."
            Label8.Refresh()
            ' Runs whether or not the network read worked. sjkYcl decrypts with YSMM, which is set
            ' only by a successful remote read.
            sjkYcl()

            If Sub_Main.BdBbh = "" OrElse Sub_Main.BdBbh = Nothing Then
                Sub_Main.BdBbh = Sub_Main.NetBbh
            End If

            Label8.Text = "处理临时文件..."
            Label8.Refresh()

            bdFile = Sub_Main.DirPath & "telvivik.txt"
            ' This marker file triggers writing NetBbh into the config. It is deleted only after a
            ' successful write, so a failed write is retried on the next start.
            If IO.File.Exists(bdFile) Then '从安装目录到用户目录
                xmlOK = ModifyXml(xtpzFile, "版本号", "title", Sub_Main.NetBbh)
                Sub_Main.BdBbh = Sub_Main.NetBbh
                If xmlOK = False Then
                    PlaySx("嘎")
                    MsgBox("写配置文件出错！", MsgBoxStyle.Information, "提示")
                Else
                    IO.File.Delete(bdFile)
                End If
            End If

            Label8.Text = "检查版本号变化情况..."
            Label8.Refresh()
            wb = Nothing
            '如果是内部模式，才有下面的升级
            If Sub_Main.NetLinkYN AndAlso Val(Sub_Main.BdBbh) > 0 AndAlso Val(Sub_Main.BdBbh) < Val(Sub_Main.NetBbh) Then
                wb = "有新版本可升级，是否马上进行？" & vbCrLf
                wb = wb & "若此次不升级或升级失败，你还可以选择手工升级！"

                If MsgBox(wb, vbYesNo Or vbDefaultButton1, "提示") = vbYes Then
                    bdFile = Sub_Main.DirPath & "telvivikGx.exe"
                    If IO.File.Exists(bdFile) Then
                        ' The new version is written to the config before the updater starts, and
                        ' End then terminates this process at once. The result of ModifyXml is not
                        ' checked.
                        xmlOK = ModifyXml(xtpzFile, "版本号", "title", Sub_Main.NetBbh)
                        Dim prosi As New Process
                        prosi.StartInfo.FileName = bdFile
                        prosi.StartInfo.WindowStyle = ProcessWindowStyle.Hidden '隐藏dos窗口
                        prosi.StartInfo.CreateNoWindow = True '不创建窗口
                        prosi.Start()
                        End
                    Else
                        PlaySx("嘎")
                        MsgBox("文件【telvivikGx.exe】丢失，不能更新！", MsgBoxStyle.Information, "提示")
                    End If
                End If
            Else
                ' Without an upgrade, NetBbh is overwritten with the local version, so the about
                ' box shows the installed version.
                Sub_Main.NetBbh = Sub_Main.BdBbh
            End If

            Label8.Text = "检查数据库有无更新..."
            Label8.Refresh()
            '检查数据库
            xmlValue = ReadXml(xtpzFile, "数据库标签", "title") '本地版本
            ' With no local tag, the remote tag is used, so the comparison below finds nothing
            ' newer and no database update is offered.
            If xmlValue = Nothing Then xmlValue = Sub_Main.NetSjkBbh '纯文本的情况
            If Sub_Main.NetLinkYN Then

                If Val(xmlValue) > 0 Then
                    If Val(xmlValue) < Val(Sub_Main.NetSjkBbh) Then
                        wb = "数据库有新数据，是否马上更新？" & vbCrLf
                        wb = wb & "若此次不升级或升级失败，你还可以选择手工升级！"

                        If MsgBox(wb, vbYesNo Or vbDefaultButton1, "提示") = vbYes Then
                            Dim sjkUrl As String = "http://www.wordsite.example/telvivik/kysb.rar"
                            bdFile = Sub_Main.DirPath & "data\kysb.rar"
                            '如果存在，表明上次升级失败, 即使切换服务器也不需重新下载
                            If IO.File.Exists(bdFile) = False Then
                                wjdzYN = DownLoadData(sjkUrl, bdFile)
                            Else '表明是上年下载曾下载失败，现存在故：
                                wjdzYN = True
                            End If

                            If wjdzYN = False Then
                                MsgBox("本次更新数据失败！", MsgBoxStyle.Information, "提示")
                            Else '表明下载成功，开始解压文件
                                If IO.File.Exists(bdFile) Then
                                    Dim mlfzqmc As String = Sub_Main.DirPath & "data\"
                                    ' The archive unpacks into data\, and sjkYcl then processes
                                    ' any new .rar files it produced. If deleting the archive
                                    ' throws, that reprocessing is skipped, but wjdzYN is already
                                    ' True from the unzip.
                                    wjdzYN = ClsZip.UnZipFile(bdFile, mlfzqmc) '开始解压文件
                                    If wjdzYN = False Then
                                        MsgBox("解压缩包失败！", MsgBoxStyle.Information, "提示")
                                    Else '解压，完成后删除压缩包, 删除可能会失败(用户应用)，所以须有容错性，并且放后面
                                        Try
                                            System.IO.File.Delete(Sub_Main.DirPath & "data\kysb.rar")
                                            Label8.Text = "数据库预处理..."
                                            sjkYcl() '删除压缩包后，开始重新处理数据库
                                            wjdzYN = True
                                        Catch exception As Exception
                                        End Try
                                    End If
                                Else
                                    MsgBox("本次下载数据失败！", MsgBoxStyle.Information, "提示")
                                    wjdzYN = False
                                End If

                                If wjdzYN = True Then
                                    Label8.Text = "修改本地配置文件..."
                                    ' The tag is written only after a successful update. Otherwise
                                    ' the old tag makes the next start offer the update again.
                                    xmlOK = ModifyXml(xtpzFile, "数据库标签", "title", Sub_Main.NetSjkBbh) '安装目录
                                    If xmlOK = False Then
                                        MsgBox("数据库更新失败！", MsgBoxStyle.Information, "提示")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            '下载反义字表文件
            Label8.Text = "检查补充文件..."
            Label8.Refresh()
            Dim bcUrl As String = "http://www.wordsite.example/telvivik/fyzb.db"
            ' Each supplemental file is fetched only if it is absent. DownLoadData deletes partial
            ' files on failure, so a failed fetch is retried on the next start.
            If Sub_Main.NetLinkYN Then
                bdFile = Sub_Main.DirPath & "data\fyzb.db" '如果文件早下载下，则不用下从
                If IO.File.Exists(bdFile) = False Then
                    Label8.Text = "下载反义字表文件..."
                    DownLoadData(bcUrl, bdFile)
                End If
            End If

            '下载词库单字文件
            If Sub_Main.NetLinkYN Then
                bcUrl = "http://www.wordsite.example/telvivik/ckdz.db"
                bdFile = Sub_Main.DirPath & "data\ckdz.db" '如果文件早下载下，则不用下从
                If IO.File.Exists(bdFile) = False Then
                    Label8.Text = "下载词库单字文件..."
                    DownLoadData(bcUrl, bdFile)
                End If
            End If


            Label8.Text = "清理意外文件..."
            Label8.Refresh()
            ' Removes .xml files in each subfolder of image\, every .mdb in data\ and two backup
            ' files. Any exception silently abandons the rest of the cleanup.
            Try '清理文件程序目录 2010.2
                Dim wI As Integer
                Dim wDir() As String
                Dim wFile() As String
                Dim jj As Integer
                Dim tdir As String
                wDir = Directory.GetDirectories(Sub_Main.DirPath & "image\")
                For wI = 0 To wDir.Length - 1
                    tdir = wDir.GetValue(wI)
                    If Directory.Exists(tdir) Then
                        wFile = Directory.GetFiles(tdir, "*.xml")
                        For jj = 0 To wFile.Length - 1
                            tdir = wFile.GetValue(jj)
                            System.IO.File.Delete(tdir)
                        Next
                    End If
                Next
                '删除旧数据文件
                wFile = Directory.GetFiles(Sub_Main.DirPath & "data\", "*.mdb")
                For jj = 0 To wFile.Length - 1
                    tdir = wFile.GetValue(jj)
                    System.IO.File.Delete(tdir)
                Next

                bdFile = Sub_Main.DirPath & "telvivik.bak"
                If IO.File.Exists(bdFile) Then
                    System.IO.File.Delete(bdFile)
                End If
                bdFile = Sub_Main.DirPath & "data\hzck-bak.db"
                If IO.File.Exists(bdFile) Then
                    System.IO.File.Delete(bdFile)
                End If
            Catch exception As Exception
            End Try

            Label8.Text = "读取在线数据..."
            Label8.Refresh()
            '读取词句应用数据
            netFile = "http://www.wordsite.example/telvivik/cygs/汉语对联.txt" ' \r\n用记录分隔符，\t用字段分隔符, 以\n结尾
            ' The hidden WebBrowser loads asynchronously. Parsing happens later in
            ' myWebbrows_DocumentCompleted, by which time this form is hidden and MeNet is shown.
            Dim myWebbrows As New WebBrowser
            Me.Controls.Add(myWebbrows)
            With myWebbrows
                .Name = "myweb"
                .Visible = False
                AddHandler .DocumentCompleted, AddressOf myWebbrows_DocumentCompleted
                .Navigate(netFile)
            End With

            Sub_Main.MeNet.Show()
            Me.Hide()
        End If
    End Sub

    Private Sub myWebbrows_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        Label8.Text = "解析网络数据..."
        Label8.Refresh()
        ' Takes the rendered body text of the page as the raw record list.
        Dim wsj As String = sender.Document.Body.InnerText
        If wsj = Nothing Then
            MsgBox("读词句应用数据失败！", MsgBoxStyle.Information, "提示")
        Else
            Dim lineArray() As String
            Dim i As Integer
            ' Records are separated by Cr, and the Lf that follows each Cr is stripped from every
            ' element. Text ending in a line break leaves a last element that is empty. CjyyArray
            ' is resized to exactly the number of pieces.
            lineArray = wsj.Split(ControlChars.Cr)
            ReDim Sub_Main.CjyyArray(lineArray.Length - 1)
            For i = 0 To lineArray.Length - 1
                Sub_Main.CjyyArray(i) = lineArray(i).Replace(vbLf, "")
            Next
        End If
        '卸载web
        Dim ctl As Control
        ' The browser is found by the name "myweb" given in FormMain_Shown.
        For Each ctl In Me.Controls
            If ctl.Name = "myweb" Then
                Me.Controls.Remove(ctl)
            End If
        Next

        Exit Sub
    End Sub

    ''' <summary>
    ''' Streams the response into saveFile and returns True only if the copy completes. When
    ''' ContentLength is known (greater than 0), receiving fewer bytes than that counts as failure.
    ''' Any failure shows a message and returns False.
    ''' </summary>
    Private Function DownLoadData(ByVal URL As String, ByVal saveFile As String) As Boolean
        Dim dResponse As System.Net.HttpWebResponse = Nothing
        Dim wStream As System.IO.Stream = Nothing
        Try
            Dim dRequest As System.Net.HttpWebRequest
            Dim dStream As System.IO.Stream
            ' request
            dRequest = System.Net.HttpWebRequest.Create(URL)
            ' Timeout is in milliseconds, so 10000 allows 10 seconds.
            dRequest.Timeout = 10000
            '设置超时 1000为1秒
            ' response
            dResponse = dRequest.GetResponse()
            '获取文件大小
            Dim dl As Long = dResponse.ContentLength
            ' create stream
            dStream = dResponse.GetResponseStream()
            wStream = New System.IO.FileStream(saveFile, IO.FileMode.Create)
            ' A VB array bound of 1024 gives 1025 bytes. Each Read is limited to that length.
            Dim byt(1024) As Byte
            Dim n As Integer
            '下载速度
            Dim dReceived As Long = 0
            n = dStream.Read(byt, 0, byt.Length)
            Do While n > 0
                dReceived = n + dReceived
                wStream.Write(byt, 0, n)
                n = dStream.Read(byt, 0, byt.Length)
            Loop
            ' For example, with ContentLength 5000 and 4096 bytes received, the exception routes
            ' to the Catch, which deletes the partial file. A length of -1, meaning unknown, skips
            ' this check.
            If dl > 0 AndAlso dReceived < dl Then Throw New IO.IOException("连接中断") '没收全
            wStream.Close()
            dStream.Close()
            DownLoadData = True
        Catch exception As Exception
            ' On a single-line If, both statements after Then are conditional, so the file is
            ' deleted only if the stream was opened.
            If wStream IsNot Nothing Then wStream.Close() : IO.File.Delete(saveFile) '不留半截文件：下次再下载
            If dResponse IsNot Nothing Then dResponse.Close()
            MsgBox("下载文件【" & saveFile & "】失败！", MsgBoxStyle.Information, "友情提示")
            DownLoadData = False
        End Try
    End Function

    ''' <summary>
    ''' For each of the six names with a .rar in data\, the stale .gif in SjkLsWjj and the old .db
    ''' are deleted. JmjmFile "out" with YSMM then yields name+"me.rar", and unzipping that yields
    ''' name.mdb. JmjmFile "in" yields name+"mi.mdb", which is renamed to name.db. A failure of
    ''' JmjmFile or of the unzip ends the application.
    ''' </summary>
    Private Sub sjkYcl()
        Dim fArray() As String = {"hzck", "hfck", "yycz", "zhck", "yyjz", "yyjf"}

        Try
            Dim fromPath, toPath As String
            Dim rarFile1, rarFile2 As String

            For i = 0 To UBound(fArray)
                fromPath = Sub_Main.DirPath & "data\" & fArray(i) & ".rar"

                If IO.File.Exists(fromPath) Then
                    rarFile1 = Sub_Main.SjkLsWjj & fArray(i) & ".gif"
                    If IO.File.Exists(rarFile1) Then
                        IO.File.Delete(rarFile1)
                    End If

                    toPath = Replace(fromPath, ".rar", ".db")
                    If IO.File.Exists(toPath) Then
                        IO.File.Delete(toPath)
                    End If

                    If JmjmFile(fromPath, Sub_Main.YSMM, "out") = False Then
                        rarFile2 = Replace(fromPath, ".rar", "me.rar")
                        Try
                            IO.File.Delete(rarFile2)
                        Catch ex As Exception
                        End Try
                        MsgBox("数据处理1失败，请重启或请重启或请重新安装！", MsgBoxStyle.Information, "提示")
                        End
                    End If

                    rarFile2 = Replace(fromPath, ".rar", "me.rar")
                    If ClsZip.UnZipFile(rarFile2, Sub_Main.DirPath & "data\") = False Then
                        IO.File.Delete(Replace(fromPath, ".rar", ".mdb"))
                        MsgBox("数据处理2失败，请重启或请重新安装！", MsgBoxStyle.Information, "提示")
                        End
                    End If

                    ' Exceptions in this block are swallowed, so a failed delete or rename leaves
                    ' that file unconverted without stopping the loop.
                    Try
                        IO.File.Delete(fromPath)
                        IO.File.Delete(rarFile2)
                        '把压缩包解压后的文件加密
                        toPath = Replace(fromPath, ".rar", ".mdb")
                        If JmjmFile(toPath, Sub_Main.YSMM, "in") = False Then
                            MsgBox("数据处理3失败，请重启或重新安装！", MsgBoxStyle.Information, "提示") '数据库标签未改，下次启动再更新
                            End
                        End If
                        IO.File.Delete(toPath)
                        rarFile1 = Replace(toPath, ".mdb", "mi.mdb")
                        toPath = Replace(toPath, ".mdb", ".db")
                        Rename(rarFile1, toPath)
                    Catch ex As Exception
                    End Try
                End If
            Next

            ' Leftover .mdb and .rar files are removed so a half-finished run leaves no plain
            ' intermediate copies in data\.
            fromPath = Sub_Main.DirPath & "data\"
            Dim mdbFiles() As String = IO.Directory.GetFiles(fromPath, "*.mdb")
            For Each mdbFile In mdbFiles
                IO.File.Delete(mdbFile)
            Next
            Dim rarFiles() As String = IO.Directory.GetFiles(fromPath, "*.rar")
            For Each rarFile As String In rarFiles
                IO.File.Delete(rarFile)
            Next
        Catch exception As Exception

            ' Same cleanup as the normal path, then the application exits.
            Dim fromPath As String
            fromPath = Sub_Main.DirPath & "data\"
            Dim mdbFiles() As String = IO.Directory.GetFiles(fromPath, "*.mdb")
            For Each mdbFile In mdbFiles
                IO.File.Delete(mdbFile)
            Next
            Dim rarFiles() As String = IO.Directory.GetFiles(fromPath, "*.rar")
            For Each rarFile As String In rarFiles
                IO.File.Delete(rarFile)
            Next
            MsgBox("数据处理3失败，请重启或重新安装！", MsgBoxStyle.Information, "提示")
            End
        End Try
    End Sub

    ''' <summary>
    ''' In registration mode, Button1 writes TextBox1 into the config as the registration value. A
    ''' missing config file only shows a message, and the form closes in every mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim outReg As String = Sub_Main.DirPath & "data\config.xml"
        If Me.Text = "注册" Then
            If IO.File.Exists(outReg) Then
                If ModifyXml(outReg, "用户注册", "title", TextBox1.Text) = False Then
                    DrawInfor("记录出错！", False, "失败")
                End If
            Else
                DrawInfor("配置文件找不到！", False, "失败")
            End If

        End If
        Me.Close() '对话框用Close结束，Mono下Hide后主窗体仍被禁用
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim wX As String
        wX = TextBox1.Text
        ' Copies the machine code shown in TextBox1 so the user can send it off to get a
        ' registration code.
        My.Computer.Clipboard.SetText(wX)

        Me.Close()
    End Sub
End Class
