' Stand-in for the program's web sites (www.wordsite.example, www.baidu.com and the other hosts
' the program names). A small HTTP proxy server on 127.0.0.1: the program reaches it through
' http_proxy, and it answers `GET http://host/path` from the files in www/<host>/<path>, or 404;
' the image search (pic.sogou.com/pics) lists all the site's .jpg pictures, those whose names
' hold more of the query's characters first, and says 未找到任何有关 only for an empty query;
' every song of the music lists has a blank placeholder score (www.musicsite.example/telvivik/yp/).
' At start it builds the site's data in the program's own formats from the plain text in data/,
' with the program's own code (DcJmJmZf, ClsZip, JmjmFile), in a new temporary folder of its own.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite

Module Site
    Private ReadOnly Gb2312 As Encoding = Encoding.GetEncoding("gb2312")
    Private Const DataHost As String = "www.wordsite.example/telvivik/"
    '站点生成的文件：网址(主机/路径) → 内容
    Private ReadOnly Made As New Dictionary(Of String, Byte())
    '程序解码(DcJmJmZf)的数据列：库, 表, 列
    Private ReadOnly EncodedColumns As String(,) = {{"hzck", "hzck", "CM"}, {"zhck", "zhck", "CY"}}
    Private ReadOnly DataBases As String() = {"hzck", "hfck", "yycz", "zhck", "yyjz", "yyjf"}

    Function Main(ByVal args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8631)
        BuildData()
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("site: listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Answer(client))
        Loop
    End Function

    '版本文件第二行“：”后的前8个字符是数据密钥
    Private Function DataKey() As String
        Dim lines = File.ReadAllText("www/" & DataHost & "bbh55178new.txt", Gb2312).Split(ControlChars.Cr)
        Return Mid(lines(1), InStr(lines(1), "：") + 1, 8)
    End Function

    Private Sub BuildData()
        Dim key As String = DataKey()
        Dim texts = Directory.GetFiles("data").Select(Function(f) File.ReadAllText(f, Encoding.UTF8)).ToList()
        '字母表(词库单字)：站点数据用到的每个汉字
        Dim alphabet As String = New String(String.Concat(texts).Where(Function(c) c >= "一"c AndAlso c <= "龥"c).Distinct().ToArray())
        Sub_Main.Dzlb = alphabet.Select(Function(c) c.ToString()).ToArray()
        Made(DataHost & "ckdz.db") = Gb2312.GetBytes(alphabet)
        Made(DataHost & "fyzb.db") = Gb2312.GetBytes(File.ReadAllText("data/fyzb.txt", Encoding.UTF8))
        Dim phrases = File.ReadAllLines("data/汉语对联.txt", Encoding.UTF8).Where(Function(l) l <> "").Select(
            Function(l) If(l.Contains("|"), l.Substring(0, l.IndexOf("|") + 1) & DcJmJmZf(l.Substring(l.IndexOf("|") + 1), DcDm.加密, key), l))
        Made(DataHost & "cygs/汉语对联.txt") = Gb2312.GetBytes(String.Join(vbCrLf, phrases))

        '每次运行用自己的文件夹：同时启动的站点互不干扰
        Dim work As String = Path.Combine(Path.GetTempPath(), "telvivik-site-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Dim home As String = Directory.GetCurrentDirectory()
        For Each db In DataBases
            MakeDatabase(Path.Combine(work, db & ".mdb"), File.ReadAllText("data/" & db & ".sql", Encoding.UTF8), db, key)
        Next
        '每个库：X.mdb 压缩后用数据密钥加密为 X.rar，全部再压缩为 kysb.rar
        Directory.SetCurrentDirectory(work)
        Dim pack As New ICSharpCode.SharpZipLib.Zip.FastZip()
        Directory.CreateDirectory("kysb")
        For Each db In DataBases
            ClsZip.ZipFile(db & ".mdb", db & ".zip")
            JmjmFile(db & ".zip", key, "in")
            File.Move(db & "mi.zip", "kysb/" & db & ".rar")
        Next
        pack.CreateZip("kysb.zip", "kysb", False, "")
        Made(DataHost & "kysb.rar") = File.ReadAllBytes("kysb.zip")
        Directory.SetCurrentDirectory(home)
        Directory.Delete(work, True) '数据已在内存(Made)中
        Console.WriteLine("site: data built, " & alphabet.Length & " characters in ckdz.db")
    End Sub

    Private Sub MakeDatabase(ByVal file As String, ByVal sql As String, ByVal db As String, ByVal key As String)
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
            For i As Integer = 0 To EncodedColumns.GetUpperBound(0)
                If EncodedColumns(i, 0) <> db Then Continue For
                Dim table As String = EncodedColumns(i, 1), column As String = EncodedColumns(i, 2)
                Dim rows As New Dictionary(Of Long, String)
                Using cmd As New SqliteCommand("select rowid, " & column & " from " & table, conn), reader = cmd.ExecuteReader()
                    While reader.Read()
                        If Not reader.IsDBNull(1) Then rows(reader.GetInt64(0)) = reader.GetString(1)
                    End While
                End Using
                For Each row In rows
                    Using cmd As New SqliteCommand("update " & table & " set " & column & " = @value where rowid = @row", conn)
                        cmd.Parameters.AddWithValue("@value", DcJmJmZf(row.Value, DcDm.加密, key))
                        cmd.Parameters.AddWithValue("@row", row.Key)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            Next
        End Using
    End Sub

    Private Sub Answer(ByVal client As TcpClient)
        Try
            Using stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                ' Only the request line is used. Header lines are read up to the blank one, any
                ' request body is left unread, and the method is never checked, so HEAD and POST
                ' get the same reply as GET. HTTP sends no body with a HEAD reply, but this sends
                ' one.
                While reader.ReadLine() <> ""
                End While
                If String.IsNullOrEmpty(requestLine) Then Exit Sub
                Dim parts = requestLine.Split(" "c)
                Dim status As String = "404 Not Found", body As Byte() = Encoding.ASCII.GetBytes("not found"), type As String = "text/plain"
                Dim url As Uri = Nothing
                '搜图网址的查询是GB2312字节，Mono的IsWellFormedUriString会拒收其中一些
                If parts.Length >= 2 AndAlso Uri.TryCreate(parts(1), UriKind.Absolute, url) Then
                    Dim found As Byte() = Find(url)
                    If found IsNot Nothing Then
                        status = "200 OK" : body = found : type = ContentType(url.AbsolutePath)
                    End If
                End If
                Console.WriteLine("site: " & requestLine & " -> " & status)
                ' Every reply ends with Connection: close, so each request needs its own
                ' connection. HTTP/1.1 keeps a connection open unless told otherwise.
                Dim head As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                Dim headBytes = Encoding.ASCII.GetBytes(head)
                stream.Write(headBytes, 0, headBytes.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine("site: " & ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Function Find(ByVal url As Uri) As Byte()
        If url.Host = "pic.sogou.com" AndAlso url.AbsolutePath = "/pics" Then Return SeekImages(url)
        Dim name As String = url.Host & Uri.UnescapeDataString(url.AbsolutePath)
        If Made.ContainsKey(name) Then Return Made(name)
        If name.EndsWith("/") Then name &= "index.htm"
        Dim file As String = Path.Combine("www", name)
        If name.Contains("..") OrElse Not IO.File.Exists(file) Then Return Nothing
        Return IO.File.ReadAllBytes(file)
    End Function

    '搜图：站内全部jpg图片，按名字含查询(GB2312编码)的不同字数从多到少排列(同数按名字)，每张一项 thumbUrl；
    '查询为空才说未找到任何有关
    Private Function SeekImages(ByVal url As Uri) As Byte()
        Dim query As String = If(Web.HttpUtility.ParseQueryString(url.Query, Gb2312)("query"), "")
        Dim chars = query.Replace(" ", "").ToLower().Distinct().ToArray()
        If chars.Length = 0 Then Return Gb2312.GetBytes("<html><body>未找到任何有关" & query & "的图片</body></html>")
        Dim found = From f In Directory.GetFiles("www", "*.jpg", SearchOption.AllDirectories)
                    Let name = Path.GetFileName(f)
                    Order By chars.Count(Function(c) name.ToLower().Contains(c)) Descending, name
                    Select "{""thumbUrl"":""http://" & f.Substring(4) & """}"
        Return Gb2312.GetBytes("<html><body><script>var items=[" & String.Join(",", found) & "];</script></body></html>")
    End Function

    Private Function ContentType(ByVal urlPath As String) As String
        Select Case Path.GetExtension(urlPath).ToLower()
            Case ".htm", ".html" : Return "text/html; charset=gb2312"
            Case ".txt" : Return "text/plain; charset=gb2312"
            Case ".jpg" : Return "image/jpeg"
            Case ".gif" : Return "image/gif"
            Case ".png" : Return "image/png"
            Case Else : Return "application/octet-stream"
        End Select
    End Function
End Module
