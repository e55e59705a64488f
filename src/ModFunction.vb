Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.Management
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Xml

''' <summary>
''' Shared helpers: Access lookups through Jet OLE DB, building and measuring the explanation text
''' for the selected tree entry, splitting English words into prefix, root and suffix segments,
''' image loading and shrinking, a small genre-keyed XML format, font and color text conversions,
''' and DES encryption. Several routines work through shared state instead of return values:
''' DataJoin and GetCyPy pass rows through MdbTable, and Hz2Py, CjyyFh, GetCmjs and ImgCompression
''' read or set members of Word. GetSonString, SonIndexMonth and CountSonString form the field
''' splitter behind most text conversions. GetMachineId sums hardware identifiers into a machine
''' code that GetZcm turns into a registration code.
''' </summary>
Module ModFunction

    ''' <summary>
    ''' Returns True when PathFileExists gives any nonzero value. VB compares a string with Nothing
    ''' as if it were empty, so both Nothing and "" take the False branch without calling
    ''' PathFileExists.
    ''' </summary>
    Friend Function GetFileExists(ByVal FileName As String) As Boolean
        '********************函数说明*******************
        '*     名称：GetFileExists                     *
        '*     功能：检查文件是否存在                  *
        '*     参数：FileName---文件名                 *
        '* 返回值：是否存在(True/False)                *
        '* 时    间：2007-8-26 18:25                   *
        '**********************************************  

        If FileName <> Nothing Then
            Return Not PathFileExists(FileName) = 0
        Else
            Return False '不存在
        End If
    End Function
    '----------070712**********
    '主菜单次功能
    '*************************
    ''' <summary>
    ''' 把主菜单名称拆分成二组字符串
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CjyyFh(ByVal txt As String) As String
        '1.主功能词 右键菜单次功能]
        Dim cdText As String = Nothing
        ' Each '/'-separated part goes on its own line, so the result ends with a CrLf.
        ' Word.cyheight is set as a side effect: each part counts as Len \ 22 + 1 lines of 25
        ' pixels. Example: parts of 30 and 5 characters give (1 + 1) + (0 + 1) = 3 lines, so
        ' cyheight = 75. A Nothing txt throws at Split.
        Dim cdTextArr() As String = txt.Split("/")

        Dim shr As Integer = 0
        For i As Integer = 0 To cdTextArr.Length - 1
            cdText = cdText & cdTextArr(i) & vbCrLf
            shr = shr + (Len(cdTextArr(i)) \ 22 + 1)
        Next i
        Word.cyheight = shr * 25

        Return cdText

    End Function
    ''' <summary>
    ''' Builds a closed rounded-rectangle outline. radius is used directly as the side of each
    ''' corner arc's bounding square, so it acts as a diameter; the four 90-degree arcs go clockwise
    ''' from top-left and GraphicsPath joins each arc to the next with a straight edge. Example:
    ''' rect 0,0,100,50 with radius 20 puts the corner squares at x 0 and 80, y 0 and 30. The caller
    ''' owns the returned path and should dispose it.
    ''' </summary>
    Friend Function DrawYjjx(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath
        '画圆角矩形
        ' 直径
        Dim diameter As Integer = radius
        ' 创建弦的大小
        Dim arcRect As New Rectangle(rect.Location, New Size(diameter, diameter))
        ' 自定义图形
        Dim path As GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()

        ' 左上角
        path.AddArc(arcRect, 180, 90)

        ' 右上
        arcRect.X = rect.Right - diameter
        path.AddArc(arcRect, 270, 90)

        ' 右下
        arcRect.Y = rect.Bottom - diameter
        path.AddArc(arcRect, 0, 90)

        ' 左下
        arcRect.X = rect.Left
        path.AddArc(arcRect, 90, 90)

        ' 添加关闭语法
        path.CloseFigure()

        Return path
    End Function
#Region "文字高宽、内容、点击区"
    ''' <summary>
    ''' 字宽
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <param name="myFont"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetStrLeng(ByVal txt As String, ByVal myFont As Font) As Integer
        '计算字串的象素宽度
        MeNet.Label3.Font = myFont
        '添加标签文字
        MeNet.Label3.Text = txt
        '取标签宽度
        Dim myLeng As Integer = MeNet.Label3.Width
        '清空标签
        MeNet.Label3.Text = Nothing
        '返回标签宽度
        Return myLeng
    End Function
    ''' <summary>
    ''' 刷新树形状时
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetCmjs(ByRef cmjsHeight As Integer) As String
        '参数cmjsHeight是解喹高
        If WordInfor Is Nothing Then Return Nothing '供刚改字符时使用的

        '创建的临时字符串
        Dim cmgs As String = Nothing '所需解喹内容Content string for return
        ' Builds the explanation text for the node selected in MeNet.TreeView2 and returns its
        ' estimated pixel height through cmjsHeight. The node's Index is used as the row of
        ' WordInfor whose column 0 holds the entry ID, so the tree order must match WordInfor, and
        ' a missing selection throws. Word.ID and Word.py are updated as side effects, and
        ' TextLockYN is set True before returning.
        Dim jsid As Integer '读书义ID 从0开始
        Dim cmm As String '词目的名称
        Dim cmpy As String = Nothing '汉字的拼音
        Dim cyys As String '词义的内容

        jsid = MeNet.TreeView2.SelectedNode.Index
        cmgs = Nothing
        cmm = MeNet.TreeView2.SelectedNode.Text '获取词目
        cyys = GetCyPy(CInt(WordInfor(jsid, 0)), cmpy) '获取词目解喹意义
        Word.ID = WordInfor(jsid, 0) : Word.py = cmpy
        ' The text starts with a line break and the pinyin, each line indented by four spaces; in
        ' 多媒体 mode lines follow one another directly, otherwise a blank line separates pinyin,
        ' entry name and meaning.
        cmgs = vbCrLf & Space(4) & cmpy
        If ShowMode = "多媒体" Then
            cmgs = cmgs & vbCrLf & Space(4) & cmm    '加入词目
            cmgs = cmgs & vbCrLf & Space(4) & cyys   '加入意义
        Else
            cmgs = cmgs & vbCrLf & vbCrLf & Space(4) & cmm      '加入词目
            cmgs = cmgs & vbCrLf & vbCrLf & Space(4) & cyys     '加入意义
        End If
        '计算文字行数
        Dim mySizeF As Drawing.SizeF = GetWordSize("中", New Font("宋体", 12))
        ' Height estimate: four lines at the height of one '中' in 宋体 12, plus wrapped lines for
        ' the meaning, computed as characters × glyph width divided by the panel width less 40.
        ' Example: glyph width 16, a 50-character meaning and a 440-pixel panel give 800 \ 400 = 2
        ' extra lines. The Font created for the measurement is disposed inside GetWordSize.
        cmjsHeight = 4 * mySizeF.Height
        Dim shr As Integer = (Len(cyys) * mySizeF.Width) \ (MeNet.PanelUp.Width - 40)
        cmjsHeight = cmjsHeight + shr * mySizeF.Height

        ' GetHyzj supplies optional extra lines for the entry name; when it returns Nothing no
        ' extra block is added and the height stays as computed.
        Dim myWz As String = GetHyzj(cmm)
        TextLockYN = True

        '多字增加内容
        If myWz <> Nothing Then
            ' The extra content is split on CR and stray LF characters are stripped, so CRLF or
            ' CR-only line ends both work. Each piece goes on its own line, and the height grows
            ' by one line per piece plus one for the leading break.
            Dim cyArr() As String = myWz.Split(vbCr)
            Dim wzCon As String = Nothing
            For i As Integer = 0 To cyArr.Length - 1
                cyArr(i) = cyArr(i).Replace(vbLf, "")
                wzCon = wzCon & vbCrLf & cyArr(i)
            Next i
            cmgs = cmgs & vbCrLf & wzCon
            cmjsHeight = cmjsHeight + (1 + cyArr.Length) * mySizeF.Height
            cyArr = Nothing
        End If

        Return cmgs
    End Function
#End Region
    ''' <summary>
    ''' Looks up one entry by ID in hfck.mdb and returns column CY, passing column PY back through
    ''' cmpy. The rows are read from the shared MdbTable after ModSub.DataSeek succeeds, and only
    ''' exactly one matching row counts; zero or several rows, or a failed query, return Nothing and
    ''' leave cmpy unchanged. MdbTable is disposed and MdbRow cleared on every path, so callers must
    ''' not read them afterwards.
    ''' </summary>
    Friend Function GetCyPy(ByVal cmid As Integer, ByRef cmpy As String) As String
        '取潭前词目解喹意义
        Dim cdbName As String = DirPath & "data\hfck.mdb"  'database data path
        Dim ctabName As String = "hfck"                'database table name
        Dim csql As String = "select PY,CY from hfck where (ID=" & cmid & ")"
        Dim cbseek As Boolean = ModSub.DataSeek(cdbName, ctabName, csql)
        If cbseek Then '条件查找到记录
            If CShort(MdbTable.Rows.Count) = 1 Then '检查是否存在记录
                MdbRow = MdbTable.Rows(0)
                cmpy = MdbRow(0)
                GetCyPy = MdbRow(1)
            Else
                GetCyPy = Nothing
            End If
        Else '条件未查找到记录
            GetCyPy = Nothing
        End If
        MdbTable.Dispose()
        MdbRow = Nothing '查不到时MdbRow是上一次查询的行(或没有)：放掉，不删
    End Function
    ''' <summary>
    ''' Binary search over ascending playback times for the last point not later than dqsj, used to
    ''' step through timed cues. A hit is returned only when its index lies beyond oldIndex, so each
    ''' point fires once as time moves forward; otherwise -1. Nothing gives 0 and an empty array -1.
    ''' Example: times {0, 2.5, 5, 7.5}, dqsj 6, oldIndex 1: mid 1 (2.5) moves start to 2, mid 2 (5)
    ''' sees 7.5 next and saves 2; calling again with oldIndex 2 gives -1.
    ''' </summary>
    Public Function FindTimePoint(ByVal dqsj As Single, ByVal arrTime As Array, ByVal oldIndex As Integer) As Integer
        '用于播讲顺序查找
        '如果二次出现相同播放点，则放弃查找

        If arrTime Is Nothing Then Return 0

        Dim myIndex, startIndex, lastIndex, SaveIndex As Integer
        SaveIndex = -1
        startIndex = 0
        lastIndex = UBound(arrTime)
        If lastIndex = -1 Then Return -1
        Do
            myIndex = (startIndex + lastIndex) \ 2
            If arrTime(myIndex) = dqsj Then
                '如果二次出现相同播放点，则放弃查找
                If myIndex > oldIndex Then
                    Return myIndex
                Else
                    Return -1
                End If
            ElseIf arrTime(myIndex) > dqsj Then
                ' A point later than dqsj narrows the top of the range. If dqsj precedes every
                ' point, lastIndex falls below startIndex, SaveIndex stays -1 and -1 is returned.
                lastIndex = myIndex - 1
            Else
                '判断是否已达最高点
                If myIndex < lastIndex Then
                    ' The middle point is earlier than dqsj: if the next point is already later,
                    ' the middle is the answer; at the top of the range the last index is taken
                    ' instead.
                    If arrTime(myIndex + 1) > dqsj Then
                        '记载上论差点
                        SaveIndex = myIndex
                        Exit Do
                    Else
                        startIndex = myIndex + 1
                    End If
                Else
                    SaveIndex = lastIndex
                    Exit Do
                End If
            End If
        Loop While startIndex <= lastIndex
        '如这次的播放点与上次相同，则不返回
        If SaveIndex > oldIndex Then
            Return SaveIndex
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Downloads a text resource with WebClient and returns its lines in a zero-based array. Lines
    ''' equal to "" are skipped because VB treats "" and Nothing as equal. Any failure returns False
    ''' and leaves textArray as it was. Lines are gathered in a 1-based Collection first because the
    ''' count is only known at end of stream.
    ''' </summary>
    Friend Function NetTextReadToArray(ByVal netFile As String, ByRef textArray As String()) As Boolean

        '用.Net远程读要下载的网页上的文件
        '用系统集合读Stream内容
        '复制给字符串数组
        '读取到此集合，首位置为1
        Dim myCol As New Collection
        Try
            Dim myStream As Stream
            Dim myRequest As New System.Net.WebClient
            Dim lineNet As String
            '*****读远程文件，再用.Net将读到的数据流作个数组
            '************************************
            myStream = myRequest.OpenRead(netFile)
            Dim myReader As New StreamReader(myStream)
            Do
                If myReader.EndOfStream Then
                    Exit Do
                End If
                lineNet = myReader.ReadLine
                '单行是跳过，不读取
                If lineNet <> Nothing Then myCol.Add(lineNet)
            Loop

            myStream.Close()
            myReader.Close()
            '*****Stream内容一次读到集合内，一行一行的,首位从1开始
            '************************************
            Dim arrLen As Integer = myCol.Count
            ' ReDim to count − 1 yields a zero-length array when nothing was read; the loop shifts
            ' Collection's 1-based indexes down by one.
            ReDim textArray(arrLen - 1)
            For i As Integer = 1 To arrLen
                textArray(i - 1) = myCol.Item(i)
            Next
            myCol.Clear()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Splits an English word into morpheme segments joined by '_', using prefix, root and suffix
    ''' lists from text files and the CM column of yyck.mdb. A word with exactly one '-' returns at
    ''' once with it replaced by '_-_' (well-known gives well_-_known); words of three or fewer
    ''' characters come back unchanged. Otherwise a nested search of up to five levels tries each
    ''' length for the first segment, then for each later segment within the remainder, removing a
    ''' segment when its level finds nothing, and jumps to FjEnd once a level completes the word.
    ''' </summary>
    Public Function YyCmFj(ByVal xcm As String) As String
        '检查是否有后缀
        Dim tabName As String = "yyck"                'database table name
        Dim dataName As String = DirPath & "data\yyck.mdb"  'database data path
        Dim mySql As String                      'dataseek Sql Language

        Dim part1, part2 As String
        Dim yn As Boolean
        '取左半部
        Dim arrCg() As String = {} '没有这个表文件时为空表
        ' ReadFileToArray2 keeps blank lines and ends each array with a Nothing element; when a
        ' file is absent its array stays empty, so every list lookup against it simply misses.
        ReadFileToArray2("E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\词根.txt", arrCg)
        Dim arrCz() As String = {} '没有这个表文件时为空表
        ReadFileToArray2("E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\前缀.txt", arrCz)
        Dim arrHz() As String = {} '没有这个表文件时为空表
        ReadFileToArray2("E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\后缀.txt", arrHz)

        '检查连接符“-”是否以二个以上，如是的
        '不再加“-”
        Dim yyLj As String = ""
        Dim preCg As String
        ' With two or more hyphens the word falls through to segmentation, the hyphens being
        ' treated as ordinary characters.
        Dim ni1 As Integer = InStr(xcm, "-")
        If ni1 > 0 Then
            '检查是否更多“-”
            If InStrRev(xcm, "-") = ni1 Then
                yyLj = Mid(xcm, 1, ni1 - 1) & "_-_" & Mid(xcm, ni1 + 1)
                Return yyLj
            End If
        End If
        If xcm.Length <= 3 Then Return xcm

        '只有多字才拼音，先检查是否前缀、后缀
        '当单词只有一个音节时，应在检查后缀后才加连接号
        Dim cgxcm As String = Nothing

        '找是否有前缀、词根、后缀
        Dim myColl As New Collection
        ' i is the length of the first segment. A candidate is accepted if it is in the prefix
        ' list, the root list, or found in yyck.mdb; failing those, a trailing 'i' or 'a' is tried
        ' as 'y' or 'e' in the database. After acceptance part1 holds the rest of the word.
        ' Example: with 'un' a prefix and 'do' a root, 'undo' accepts 'un' at i = 2, then 'do' at
        ' the next level, giving un_do.
        For i As Integer = 1 To xcm.Length
            yn = False
            '检查前半部份是否是前缀
            part1 = Mid(xcm, 1, i)
            If Array.IndexOf(arrCz, part1) >= 0 Then
                myColl.Add(part1)
                yn = True
                ' A first segment that is the whole word ends the search with one segment; the
                ' final check at the end compares it with xcm.
                If i >= xcm.Length Then Exit For '全部都前缀、词根、后缀
                part1 = Mid(xcm, i + 1)
            ElseIf Array.IndexOf(arrCg, part1) >= 0 Then
                myColl.Add(part1)
                yn = True
                If i >= xcm.Length Then Exit For
                part1 = Mid(xcm, i + 1)
            Else
                '检查ez,di,er
                mySql = "select CY from " & tabName & " where (CM='" & part1.Replace("'", "''") & "')" 'dataseek Sql Language
                If ModSub.DataSeek(dataName, tabName, mySql) Then
                    '单词已找到前缀、词根、后缀
                    myColl.Add(part1)
                    yn = True
                    If i >= xcm.Length Then Exit For
                    part1 = Mid(xcm, i + 1)
                Else
                    Dim arrMe() As String = {"i", "a"}
                    Dim arrYi() As String = {"y", "e"}
                    For k As Integer = 0 To UBound(arrMe)    'UBound(arrayname) 取得数组最大下标值
                        If Right(part1, 1) = arrMe(k) Then
                            ' The changed spelling is used only for the lookup; the original text
                            ' is stored, so the joined segments still spell xcm.
                            preCg = Mid(part1, 1, part1.Length - 1) & arrYi(k)
                            mySql = "select CY from " & tabName & " where (CM='" & preCg.Replace("'", "''") & "')" 'dataseek Sql Language
                            If ModSub.DataSeek(dataName, tabName, mySql) Then '单词已找到前缀、词根、后缀
                                myColl.Add(part1)
                                yn = True
                                part1 = Mid(xcm, i + 1)
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
            ' Second level: j is the length of the next segment within the remainder. A root-list
            ' match that uses up the remainder finishes at once; a database match finishes only if
            ' the two segments rejoin to xcm exactly. At the full remainder length a suffix-list
            ' entry is accepted as the last segment.
            If yn Then
                For j As Integer = 1 To part1.Length
                    yn = False
                    '检查后半部份是否是词根
                    part2 = Mid(part1, 1, j)
                    If Array.IndexOf(arrCg, part2) >= 0 Then
                        myColl.Add(part2)
                        yn = True
                        If j < part1.Length Then
                            part2 = Mid(part1, j + 1)
                        Else
                            yyLj = myColl.Item(1) & "_" & myColl.Item(2) '重造连接词
                            GoTo FjEnd
                        End If
                    Else
                        '检查ez,di,er
                        mySql = "select CY from " & tabName & " where (CM='" & part2.Replace("'", "''") & "')" 'dataseek Sql Language
                        If ModSub.DataSeek(dataName, tabName, mySql) Then
                            '单词已找到前缀、词根、后缀
                            myColl.Add(part2)
                            yn = True
                            If j < part1.Length Then
                                part2 = Mid(part1, j + 1)
                            Else
                                '检查是否与xcm相同
                                cgxcm = myColl.Item(1) & myColl.Item(2) '加词根的分段数据连接
                                If cgxcm = xcm Then
                                    yyLj = myColl.Item(1) & "_" & myColl.Item(2) '重造连接词
                                    GoTo FjEnd
                                End If
                            End If
                        ElseIf j = part1.Length Then
                            '判断hzck是否还有ly),ty)等后缀
                            If Array.IndexOf(arrHz, part2) >= 0 Then
                                If j <> part1.Length Then Continue For
                                myColl.Add(part2)
                                yn = True
                                yyLj = myColl.Item(1) & "_" & myColl.Item(2) '重造连接词
                                GoTo FjEnd
                            Else
                                '判断"_"不能加在单个字母后
                                If part2.Length <= 2 Then
                                    ' A remainder of one or two characters that matched nothing is
                                    ' still attached as the last segment, so a leftover such as
                                    ' 'ed' becomes its own part; longer unmatched remainders let
                                    ' the loop go on.
                                    myColl.Add(part2)
                                    yn = True
                                    yyLj = myColl.Item(1) & "_" & myColl.Item(2) '重造连接词
                                    GoTo FjEnd
                                Else
                                    Continue For '只有单字才加“-”
                                End If
                            End If
                        Else
                            '检查ez,di,er
                            Dim arrMe() As String = {"i", "a"}
                            ' Shorter candidates found nowhere get the same i→y, a→e database
                            ' retry as the first level; on success part2 becomes the text after
                            ' the segment for the next level.
                            Dim arrYi() As String = {"y", "e"}
                            For k As Integer = 0 To UBound(arrMe)    'UBound(arrayname) 取得数组最大下标值
                                If Right(part2, 1) = arrMe(k) Then
                                    preCg = Mid(part2, 1, part2.Length - 1) & arrYi(k)
                                    mySql = "select CY from " & tabName & " where (CM='" & preCg.Replace("'", "''") & "')" 'dataseek Sql Language
                                    If ModSub.DataSeek(dataName, tabName, mySql) Then '单词已找到前缀、词根、后缀
                                        myColl.Add(part2)
                                        yn = True
                                        part2 = Mid(part1, j + 1)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Third level repeats the second level's rules on part2 and finishes with
                    ' three segments; the fourth level below does the same with four.
                    If yn Then
                        '已分出第三组
                        For k As Integer = 1 To part2.Length
                            yn = False
                            '检查后半部份是否是词根
                            Dim part3 As String = Mid(part2, 1, k)
                            If Array.IndexOf(arrCg, part3) >= 0 Then
                                myColl.Add(part3)
                                yn = True
                                If k < part2.Length Then
                                    part3 = Mid(part2, k + 1)
                                Else
                                    '检查是否与xcm相同
                                    cgxcm = myColl.Item(1) & myColl.Item(2) & myColl.Item(3) '加词根的分段数据连接
                                    If cgxcm = xcm Then
                                        yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) '重造连接词
                                        GoTo FjEnd
                                    End If
                                End If
                            Else
                                '检查ez,di,er
                                mySql = "select CY from " & tabName & " where (CM='" & part3.Replace("'", "''") & "')" 'dataseek Sql Language
                                If ModSub.DataSeek(dataName, tabName, mySql) Then
                                    '单词已找到前缀、词根、后缀
                                    myColl.Add(part3)
                                    yn = True
                                    If k < part2.Length Then
                                        part3 = Mid(part2, k + 1)
                                    Else
                                        cgxcm = myColl.Item(1) & myColl.Item(2) & myColl.Item(3) '加词根的分段数据连接
                                        If cgxcm = xcm Then
                                            yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) '重造连接词
                                            GoTo FjEnd
                                        End If
                                    End If
                                ElseIf k = part2.Length Then
                                    '判断hzck是否还有ly),ty)等后缀
                                    If Array.IndexOf(arrHz, part3) >= 0 Then
                                        If k <> part2.Length Then Continue For
                                        myColl.Add(part3)
                                        yn = True
                                        yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) '重造连接词
                                        GoTo FjEnd
                                    Else
                                        '判断"_"不能加在单个字母后
                                        If part3.Length <= 2 Then
                                            myColl.Add(part3)
                                            yn = True
                                            yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) '重造连接词
                                            GoTo FjEnd
                                        Else
                                            Continue For '只有单字才加“-”
                                        End If
                                    End If
                                Else
                                    '检查ez,di,er
                                    Dim arrMe() As String = {"i", "a"}
                                    Dim arrYi() As String = {"y", "e"}
                                    For n As Integer = 0 To UBound(arrMe)    'UBound(arrayname) 取得数组最大下标值
                                        If Right(part3, 1) = arrMe(n) Then
                                            preCg = Mid(part3, 1, part3.Length - 1) & arrYi(n)
                                            mySql = "select CY from " & tabName & " where (CM='" & preCg.Replace("'", "''") & "')" 'dataseek Sql Language
                                            If ModSub.DataSeek(dataName, tabName, mySql) Then '单词已找到前缀、词根、后缀
                                                myColl.Add(part3)
                                                yn = True
                                                part3 = Mid(part2, k + 1)
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            ' Fourth level; once it accepts a segment, the current part4 is added
                            ' as a fifth segment without further checks and the search ends with
                            ' five parts.
                            If yn Then
                                '已分出第四组
                                For l As Integer = 1 To part3.Length
                                    yn = False
                                    '检查后半部份是否是词根
                                    Dim part4 As String = Mid(part3, 1, l)
                                    If Array.IndexOf(arrCg, part4) >= 0 Then
                                        myColl.Add(part4)
                                        yn = True
                                        If l < part3.Length Then
                                            part4 = Mid(part3, l + 1)
                                        Else
                                            '检查是否与xcm相同
                                            cgxcm = myColl.Item(1) & myColl.Item(2) & myColl.Item(3) & myColl.Item(4) '加词根的分段数据连接
                                            If cgxcm = xcm Then
                                                yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) & "_" & myColl.Item(4) '重造连接词
                                                GoTo FjEnd
                                            End If
                                        End If
                                    Else
                                        '检查ez,di,er
                                        mySql = "select CY from " & tabName & " where (CM='" & part4.Replace("'", "''") & "')" 'dataseek Sql Language
                                        If ModSub.DataSeek(dataName, tabName, mySql) Then
                                            '单词已找到前缀、词根、后缀
                                            myColl.Add(part4)
                                            yn = True
                                            If l < part3.Length Then
                                                part4 = Mid(part3, l + 1)
                                            Else
                                                cgxcm = myColl.Item(1) & myColl.Item(2) & myColl.Item(3) & myColl.Item(4) '加词根的分段数据连接
                                                If cgxcm = xcm Then
                                                    yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) & "_" & myColl.Item(4) '重造连接词
                                                    GoTo FjEnd
                                                End If
                                            End If
                                        ElseIf l = part3.Length Then
                                            '判断hzck是否还有ly),ty)等后缀
                                            If Array.IndexOf(arrHz, part4) >= 0 Then
                                                If l <> part3.Length Then Continue For
                                                myColl.Add(part4)
                                                yn = True
                                                yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) & "_" & myColl.Item(4) '重造连接词
                                                GoTo FjEnd
                                            Else
                                                '判断"_"不能加在单个字母后
                                                If part4.Length <= 2 Then
                                                    myColl.Add(part4)
                                                    yn = True
                                                    yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) & "_" & myColl.Item(4) '重造连接词
                                                    GoTo FjEnd
                                                Else
                                                    Continue For '只有单字才加“-”
                                                End If
                                            End If
                                        Else
                                            '检查ez,di,er
                                            Dim arrMe() As String = {"i", "a"}
                                            Dim arrYi() As String = {"y", "e"}
                                            For n As Integer = 0 To UBound(arrMe)    'UBound(arrayname) 取得数组最大下标值
                                                If Right(part4, 1) = arrMe(n) Then
                                                    preCg = Mid(part4, 1, part4.Length - 1) & arrYi(n)
                                                    mySql = "select CY from " & tabName & " where (CM='" & preCg.Replace("'", "''") & "')" 'dataseek Sql Language
                                                    If ModSub.DataSeek(dataName, tabName, mySql) Then '单词已找到前缀、词根、后缀
                                                        myColl.Add(part4)
                                                        yn = True
                                                        part4 = Mid(part3, l + 1)
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    If yn Then
                                        '已分出第五组
                                        myColl.Add(part4)
                                        yn = True
                                        yyLj = myColl.Item(1) & "_" & myColl.Item(2) & "_" & myColl.Item(3) & "_" & myColl.Item(4) & "_" & myColl.Item(5) '重造连接词
                                        GoTo FjEnd
                                    End If
                                Next
                                ' Backing out removes by fixed position (3, then 2, then 1), which
                                ' relies on the Collection holding exactly that many segments when
                                ' a level gives up.
                                If Not yn Then myColl.Remove(3)
                            End If
                        Next
                        If Not yn Then myColl.Remove(2)
                    End If
                Next
                If Not yn Then myColl.Remove(1)
            End If
        Next
FjEnd:

        '再检查后半部份
        If myColl.Count > 2 Then
            ' With more than two segments, neighbours whose concatenation is itself in the root
            ' list are merged; assigning i inside the For loop skips the element just merged.
            ' Example: re, con, struct with 'construct' in the root list become re_construct.
            Dim tmpCol As New Collection
            For i As Integer = 1 To myColl.Count
                '如第i个元素与下一元素合成词根,合并
                If i <= myColl.Count - 1 Then
                    preCg = myColl.Item(i) & myColl.Item(i + 1)
                Else
                    preCg = myColl.Item(i)
                End If
                Dim iz As Integer = Array.IndexOf(arrCg, preCg)
                '词根索点
                yn = False
                If iz >= 0 Then yn = True
                If yn Then
                    tmpCol.Add(preCg)
                    '增加i计数
                    i = i + 1
                Else
                    tmpCol.Add(myColl.Item(i))
                End If
            Next
            '重造分段
            yyLj = ""
            For i As Integer = 1 To tmpCol.Count
                yyLj &= tmpCol(i) & "_"
            Next i
            ' Drops the '_' appended after the last segment.
            yyLj = Mid(yyLj, 1, yyLj.Length - 1)
            tmpCol.Clear()
        End If

        '检查分段连接符_是否出错
        Dim cgxcm0 As String
        ' Final check: removing the separators must give back xcm. If it does not, the characters
        ' of xcm left after removing the joined text are appended, so the result still contains
        ' every letter of the word.
        cgxcm0 = Replace(yyLj, "_", "")
        If cgxcm0 <> xcm Then '不相同，有遗漏字没有找到或多加了字，要查找
            part1 = Replace(xcm, cgxcm0, "")      'remove substr in string return new substr
            yyLj = yyLj & part1 '遗漏东的加上
        End If
        '还有缀音规则，不用缀符连字例，i改y,a改e
        arrCg = Nothing
        arrHz = Nothing
        arrCz = Nothing
        Return yyLj

    End Function


    '----------070531**********
    '图片为流格式
    '*************************
    Public Function ReadImgForStream(ByVal imgFile As String) As Bitmap
        '流读取图片源
        Dim mybitmap As New Bitmap(imgFile)
        ' Loads the image, re-encodes it into memory in the format given by the last three
        ' characters of the path (JPG, or PEG for .jpeg, as JPEG; GIF; PNG; case-insensitive),
        ' then builds the returned Bitmap from a fresh MemoryStream holding those bytes. Disposing
        ' the file-based Bitmap releases its lock on the file. Any other extension returns
        ' Nothing; a missing or undecodable file throws from the first line.
        Dim mystream As New MemoryStream
        Dim mytype As String
        mytype = Right(imgFile, 3)
        If UCase(mytype) = "JPG" OrElse UCase(mytype) = "PEG" Then
            mybitmap.Save(mystream, Imaging.ImageFormat.Jpeg)
        ElseIf UCase(mytype) = "GIF" Then
            mybitmap.Save(mystream, Imaging.ImageFormat.Gif)
        ElseIf UCase(mytype) = "PNG" Then
            mybitmap.Save(mystream, Imaging.ImageFormat.Png)
        Else
            mybitmap.Dispose()
            Return Nothing
        End If
        mystream.Flush()
        Dim myarr As Byte() = mystream.ToArray
        mystream.Dispose()
        mybitmap.Dispose()
        Dim mystream2 As New MemoryStream
        mystream2.Write(myarr, 0, myarr.Length)
        Dim mypic As New Bitmap(mystream2)
        mystream2.Dispose()
        Return mypic
    End Function

    ''' <summary>
    ''' 把图片文件变成字节数组
    ''' </summary>
    ''' <param name="PicFile">图片文件</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetImgForArray(ByVal PicFile As String, Optional ByVal useWtbj As Boolean = True) As Bitmap
        '如果 PicFile 为 null 或 空或 读取失败，返回 无图片 图片(useWtbj为False时返回Nothing)
        '校验文件是否存在及是否有效
        Dim mybit As Bitmap = Nothing
        ' Only files over 100 bytes are decoded; smaller or missing files, and decoding errors
        ' (caught silently), leave mybit Nothing. With useWtbj the resource image wtbj is returned
        ' instead, so callers that must know whether the real file loaded pass False.
        If (IO.File.Exists(PicFile)) Then
            If New IO.FileInfo(PicFile).Length > 100 Then

                '文件存在时，进行文件转换
                Try
                    Dim FS As New IO.FileStream(PicFile, IO.FileMode.Open, IO.FileAccess.Read)
                    mybit = System.Drawing.Bitmap.FromStream(FS)
                    FS.Close()
                Catch ex As Exception
                End Try
            End If
        End If
        If mybit Is Nothing AndAlso useWtbj Then
            mybit = My.Resources.wtbj
        End If
        Return mybit
    End Function
    ''' <summary>
    ''' 图片文件压缩
    ''' </summary>
    ''' <param name="SourcePic">原图片文件</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ImgCompression(ByVal SourcePic As String) As Boolean
        '校验文件
        If Not IO.File.Exists(SourcePic) Then
            '文件不存在，返回失败
            Return False
        End If

        '读取文件
        Dim MyPic As Image = GetImgForArray(SourcePic, False)
        ' Shrinks an image file in place to JPEG. GetImgForArray is called with useWtbj False so a
        ' failed read returns False rather than compressing the placeholder image.
        If MyPic Is Nothing Then
            Return False
        End If

        '确定缩略图实际宽高
        Dim ActualImgWidth As Integer
        Dim ActualImgHeight As Integer
        Dim ActualImg As Image
        ' Only images with a side over 800 are reduced, keeping the aspect ratio with the longer
        ' side at 800. Example: 1600×1200 gives 800×600; 1000×3000 gives 1000 / 3.75 = 266.67,
        ' rounded to 267 by the Integer assignment, by 800.
        If MyPic.Height > 800 Or MyPic.Width > 800 Then '大于800才缩小
            If MyPic.Height > MyPic.Width Then
                ActualImgWidth = MyPic.Width / (MyPic.Height / 800)
                ActualImgHeight = 800
            Else
                ActualImgWidth = 800
                ActualImgHeight = MyPic.Height / (MyPic.Width / 800)
            End If
            ActualImg = MyPic.GetThumbnailImage(ActualImgWidth, ActualImgHeight, Nothing, Nothing)
        Else
            ActualImg = MyPic
        End If

        '图片保存为文件,创建一个JPEG格式的编码参数, 指定其质量为70
        Dim Ecs() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders

        Dim jpgIco As ImageCodecInfo = Nothing

        Dim img As Bitmap = New Bitmap(ActualImg)
        Dim myCode As EncoderParameters = New EncoderParameters()

        ' The first registered encoder with MIME type image/jpeg is used; the parameterless
        ' EncoderParameters holds one slot, filled below with Quality 70.
        For Each i As ImageCodecInfo In Ecs
            If i.MimeType = "image/jpeg" Then
                jpgIco = i
                Exit For
            End If
        Next
        Try
            myCode.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 70L)

            ' The JPEG is written to DirPath\tempImg named after Word.ID, then copied over
            ' SourcePic, so the tempImg folder must exist. Errors while saving or copying are
            ' caught, and True is returned once the image was read, whether or not the file was
            ' replaced.
            Dim saveimg As String = DirPath & "tempImg\" & Word.ID & ".jpg"
            If IO.File.Exists(saveimg) Then IO.File.Delete(saveimg)
            img.Save(saveimg, jpgIco, myCode)
            img.Dispose()
            ActualImg.Dispose()
            MyPic.Dispose()
            IO.File.Copy(saveimg, SourcePic, True)
        Catch ex As Exception

        End Try
        Return True
    End Function
#Region "内容列表内容抓取"
    ''' <summary>
    ''' 从网上读网页代码
    ''' </summary>
    ''' <param name="myUrl">网上地址</param>
    ''' <param name="utfOrgb">编码方式utf8 or gb2312 </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadWebCode(ByVal myUrl As String, ByVal utfOrgb As String) As String
        Try
            ' Sends a GET with a 5-second timeout and a fresh cookie container and reads the whole
            ' body as GB2312 text, whatever utfOrgb holds. Any failure, including HTTP error
            ' statuses that GetResponse raises as exceptions, returns Nothing.
            Dim netHttp As HttpWebRequest = WebRequest.Create(New Uri(myUrl))
            Dim mycookiecon As New CookieContainer
            netHttp.CookieContainer = mycookiecon
            netHttp.Method = "GET"
            netHttp.Timeout = 5000
            Dim mywebresponse As HttpWebResponse = netHttp.GetResponse
            netHttp.KeepAlive = False
            Dim mystream As New StreamReader(mywebresponse.GetResponseStream, System.Text.Encoding.GetEncoding("GB2312"))
            Dim myHead As String = mystream.ReadToEnd()
            mystream.Close() '连同响应一起关闭，放回连接
            Return myHead
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 检查网址是否存在
    ''' </summary>
    ''' <param name="URL"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ResourceExists(ByVal URL As String) As Boolean
        If UCase(Mid(URL, 1, 3)) = "WWW" Then URL = "http://" & URL
        Dim MyWebRequest As WebRequest = WebRequest.Create(URL)
        MyWebRequest.Timeout = 5000

        Try
            MyWebRequest.GetResponse()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region
    ''' <summary>
    ''' 内存回收
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetProcessWorkingSetSize()
        Try
            ' The three arguments select the SetProcessWorkingSetSize overload taking a handle and
            ' two sizes, not this Sub; passing -1 for both sizes is the Windows request to trim
            ' the process working set. Failures are shown in a message box rather than raised.
            SetProcessWorkingSetSize(Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Function LoadWebImage(ByVal ImageURL As String) As Bitmap
        '在下载完整图片前,图片未能正确显示
        Try
            ' The whole image is downloaded into memory before decoding, so a partly received
            ' image is never returned; any download or decode error returns Nothing.
            Dim wc As System.Net.WebClient = New System.Net.WebClient()
            Dim ms As MemoryStream = New IO.MemoryStream(wc.DownloadData(ImageURL))
            Dim img As System.Drawing.Bitmap = Drawing.Image.FromStream(ms)
            ms.Close()
            wc.Dispose()
            Return img
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "文字做游戏用功能"
    ''' <summary>
    ''' Builds a letter pool twice the word's length for a spelling game: n random entries from Dzlb
    ''' that do not occur in the word, plus the word's n characters, then shuffled. Example: 'cat'
    ''' gets six slots, three random letters other than c, a, t in slots 0–2, c, a, t in slots 3–5,
    ''' then a random permutation from GetSjs. The random letters may repeat each other, and the
    ''' result goes back through arrCmDz.
    ''' </summary>
    Public Function GetCmNoe(ByVal strWord As String, ByRef arrCmDz() As String) As Boolean
        '将单词随即生成二倍的字母数组，其中一次
        '完成每个单词显示的字母数凶和随机字母组
        Dim codeZmArr(Len(strWord) - 1) As String '单词的每个字分数组
        Dim i As Integer
        '*****将汉字单词分成单字的数组*****
        '********************
        For i = 0 To Len(strWord) - 1
            codeZmArr(i) = Mid(strWord, i + 1, 1)
        Next
        '******多产生随机附加的字母，单词的字母数凶
        '********************
        Dim countZmdz As Integer = Len(strWord) * 2 - 1 '随机字母组字数
        ReDim arrCmDz(countZmdz)
        Randomize()

        '*****随机填入非单字母*****
        '********************
        Dim randNum As Integer = countZmdz + 1 - Len(strWord)
        For i = 1 To randNum
            Dim myZm As String
            Dim resultInt As Integer '随机数的取出
            ' Dzlb must contain at least one entry that is not a character of the word, otherwise
            ' this draw cannot finish.
            Do
                resultInt = Int(Rnd() * Dzlb.Length)

                ' 取拼音字母的字符
                myZm = Dzlb(resultInt)

                '检查是否重复
            Loop While (Array.IndexOf(codeZmArr, myZm) <> -1)
            arrCmDz(i - 1) = myZm

        Next i


        '*插入单字字母
        '******************************************
        For i = 1 To Len(strWord)
            '载入单字母数组
            arrCmDz(i + Len(strWord) - 1) = codeZmArr(i - 1)
        Next i
        '混合字母数组
        '*************************
        Dim arrSjs() As Int16 = Nothing        '随机数组
        ' The shuffle is applied by concatenating the entries in permuted order and then taking
        ' one character per slot, so every entry is expected to be a single character.
        GetSjs(0, countZmdz, arrSjs)
        Dim pyPy As String = Nothing
        For i = 0 To countZmdz
            pyPy = pyPy & arrCmDz(arrSjs(i))
        Next i
        For i = 0 To countZmdz
            arrCmDz(i) = Mid(pyPy, i + 1, 1)
        Next

        Return True

    End Function
#End Region

#Region "远程访问数据库≈文件函数"
    '获取数据库内容到dataset内
    Public Function DataJoin( _
                     ByVal strSql As String, _
                     ByVal strSjkName As String, _
                     ByVal strTabName As String, _
                     ByVal strPass As String, _
                     ByVal intTableNo As Byte, _
                     ByVal strType As String _
                     ) _
                     As Boolean
        ' Opens a password-protected Access file in DirPath\music_dhx\sx\rw\ through Jet OLE DB,
        ' fills a new DataSet with the query, and hands the table at position intTableNo to the
        ' shared MdbTable for the caller to read. Fill opens and closes the connection itself; any
        ' failure returns False and leaves MdbTable as it was.
        Dim strFilePath As String = DirPath & "music_dhx\sx\rw\"
        Try
            Dim myDataSet As New DataSet()
            Dim strCon As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                   "Jet OLEDB:Database Password = " & strPass & ";" & _
                                   "Data Source = " & strFilePath & strSjkName
            Dim myOleCon As New OleDb.OleDbConnection(strCon)
            Dim myOleDa As New OleDb.OleDbDataAdapter(strSql, myOleCon)
            myOleDa.Fill(myDataSet, strTabName)
            MdbTable = myDataSet.Tables(intTableNo) '同DataSeek，交给MdbTable
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '*****条件查找数据库
    'note database sql get data to vartal

    Public Function DataSeek( _
               ByVal dataName As String, _
               ByVal tabName As String, _
               ByVal pass As String, _
               ByVal tabNo As Byte, _
               ByVal sql As String _
                           ) As Boolean

        ' Runs the query against the database at the full path dataName. True means the query ran
        ' without error, even when no rows matched; the filled DataSet stays local to this
        ' function.
        Try
            Dim myDataSet As New DataSet()
            Dim strCon As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                   "Jet OLEDB:Database Password = " & pass & ";" & _
                                   "Data Source = " & dataName
            Dim myOleCon As New OleDb.OleDbConnection(strCon)
            Dim myOleDa As New OleDb.OleDbDataAdapter(sql, myOleCon)
            myOleDa.Fill(myDataSet, tabName)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Returns field shrNo (1-based) of a string split by a one-character divider, or Nothing when
    ''' that field does not exist. The source is wrapped with the divider at either end if missing,
    ''' so field n lies between divider n and n + 1. Example: 'a,b,c' becomes ',a,b,c,' with four
    ''' dividers; field 2 lies between positions 3 and 5, giving 'b'. Field 0, a field past the end,
    ''' and a Nothing or "" source return Nothing; an empty field between adjacent dividers returns
    ''' "".
    ''' </summary>
    Public Function GetSonString(ByVal strSource As String, ByVal strDivide As String, _
                                 ByVal shrNo As Int16) As String
        '分离出带分隔符的子字符
        'Divide string ,return no N sub_string
        '********************
        Dim shrStartIndex, shrFinishIndex, shrMonthIndex As Int16
        Dim strSub As String = Nothing
        If strSource <> Nothing Then
            '判断开头的符号是否指定的
            If Mid(strSource, 1, 1) <> strDivide Then
                strSource = strDivide & strSource
            End If
            '判断源字符串的末尾是否有分隔符,没有则加
            If Right(strSource, 1) <> strDivide Then
                strSource = strSource & strDivide
            End If
            '计算分隔符的个数
            shrMonthIndex = CountSonString(strSource, strDivide)
            If shrNo <= shrMonthIndex - 1 Then
                '分检找出两个关键字位置
                shrStartIndex = SonIndexMonth(strSource, strDivide, shrNo)
                shrFinishIndex = SonIndexMonth(strSource, strDivide, CShort(shrNo + 1))

                ' A zero position from SonIndexMonth makes the product 0 and leaves the result
                ' Nothing. Positions are Int16, so sources over 32767 characters overflow.
                If CInt(shrStartIndex) * shrFinishIndex > 1 Then
                    strSub = Mid(strSource, shrStartIndex + 1, shrFinishIndex - shrStartIndex - 1)
                End If
            End If
        End If
        Return strSub
    End Function
    ''' <summary>
    ''' Returns the 1-based position of occurrence shrNo of strSon, or 0 when there are fewer
    ''' occurrences. The scan continues to the end even after the hit and restarts one character
    ''' after each match, so overlapping matches count: in 'aaa', occurrence 2 of 'aa' is at
    ''' position 2.
    ''' </summary>
    Public Function SonIndexMonth(ByVal strMother As String, ByVal strSon As String, _
                                  Optional ByVal shrNo As Int16 = 1) As Int16
        '依数尺返回指定的子字符位置,不指定数字则为"找第一个分隔符"
        'myPoystring,string,specified symbol, no N symbol in string
        'Return 0 ,mean not find
        '********************************************************************

        Dim shrMonthStartIndex, myIndex, myIndexNo As Int16
        SonIndexMonth = 0
        If InStr(strMother, strSon) > 0 Then
            myIndex = 1
            Do
                myIndexNo = InStr(myIndex, strMother, strSon)
                If myIndexNo > 0 Then
                    shrMonthStartIndex = shrMonthStartIndex + 1
                    If shrMonthStartIndex = shrNo Then
                        SonIndexMonth = myIndexNo
                    End If
                    myIndex = myIndexNo + 1
                End If
            Loop While myIndexNo > 0
        End If

        Return SonIndexMonth
    End Function
    ''' <summary>
    ''' Counts occurrences by stepping one character past each match, so overlaps are counted the
    ''' same way as in SonIndexMonth ('aaa' holds 'aa' twice). The Int16 result caps counts at
    ''' 32767.
    ''' </summary>
    Public Function CountSonString(ByVal strMother As String, ByVal strSon As String) As Int16
        '统计子字符串个数
        'Return String Sum number
        '**************************
        Dim shrIndexNo As Int16
        Dim shrIndexTimes As Int16
        Dim shrCountSonString As Int16 = 0
        If InStr(strMother, strSon) > 0 Then
            shrIndexNo = 1
            Do
                '判断起始点是否有关键字
                shrIndexTimes = InStr(shrIndexNo, strMother, strSon)
                If shrIndexTimes > 0 Then
                    shrCountSonString = shrCountSonString + 1
                End If
                shrIndexNo = shrIndexTimes + 1
            Loop While shrIndexTimes > 0
        End If
        Return shrCountSonString
    End Function
#Region "整文内容切分成一行一段内容"
    Public Function gfStrTextToLine(ByVal strSource As String, ByVal strFgf As String) As String
        '整文内容切分成一行一段内容,段、行、字之间用fgf分隔符号分隔
        Dim strLine As String = Nothing
        Dim shrLayer As Byte
        ' Wrapping with strFgf puts field k between divider k and k + 1, so the loop visits every
        ' field and gives each a trailing CrLf. Example: 'a|b' with '|' becomes '|a|b|', three
        ' dividers, two fields: 'a' CrLf 'b' CrLf. The Byte counter limits this to 255 fields.
        strSource = strFgf & strSource & strFgf
        For shrLayer = 1 To (CountSonString(strSource, strFgf) - 1)
            strLine = strLine & GetSonString(strSource, strFgf, shrLayer) & vbCrLf
        Next

        Return strLine
    End Function

#End Region

    ''' <summary>
    ''' Returns the index in aNumber, not the value, of the largest ('max') or smallest ('min')
    ''' element: a sorted copy supplies the value and Array.IndexOf finds its first position in the
    ''' original. aNumber must hold Int16 values, since IndexOf compares the boxed Int16 with
    ''' Equals, which does not match other numeric types. Example: {4, 9, 2} with 'max' sorts to {2,
    ''' 4, 9} and returns 1.
    ''' </summary>
    Function gfIntMaxMin(ByVal strWay As String, ByVal aNumber As Array) As Int16
        'strWay:min表示取最小值,max表示大值

        Dim arySort As Array
        Dim shrValue As Int16
        arySort = aNumber.Clone
        Array.Sort(arySort)
        If strWay = "max" Then
            shrValue = arySort(UBound(aNumber))
        ElseIf strWay = "min" Then
            shrValue = arySort(0)
        End If
        Return Array.IndexOf(aNumber, shrValue)
    End Function
    ''' <summary>
    ''' Writes 'name,size,bold,underline', the four fields StringToFont reads back by position;
    ''' italic and strikeout are not kept, and a font name containing a comma would shift the
    ''' fields. Example: Arial 12 bold gives 'Arial,12,True,False'.
    ''' </summary>
    Public Function FontToString(ByVal fontName As Font) As String
        '形成只含四项的截字符串
        Return fontName.Name & "," & fontName.Size.ToString & "," & _
               fontName.Bold.ToString & "," & fontName.Underline.ToString
    End Function

    ''' <summary>
    ''' Reads the four comma fields written by FontToString; size and flags go through CSng and
    ''' CBool under the current culture, and a malformed field throws to the caller. Only Bold and
    ''' Underline are restored.
    ''' </summary>
    Public Function StringToFont(ByVal stringFont As String) As Font

        Dim myTypeFace As String = GetSonString(stringFont, ",", 1)  'Font name
        Dim mySize As Single = CSng(GetSonString(stringFont, ",", 2)) 'Size
        Dim B, U As Boolean
        '是否黑体
        B = CBool(GetSonString(stringFont, ",", 3))
        '是否下划线
        U = CBool(GetSonString(stringFont, ",", 4))
        If B Then
            If U Then
                StringToFont = _
                  New Font(myTypeFace, mySize, FontStyle.Bold Or FontStyle.Underline)
            Else
                StringToFont = _
                    New Font(myTypeFace, mySize, FontStyle.Bold)
            End If
        Else
            If U Then
                StringToFont = _
                   New Font(myTypeFace, mySize, FontStyle.Underline)
            Else
                StringToFont = New Font(myTypeFace, mySize)
            End If
        End If


    End Function
    ''' <summary>
    ''' n commas give n + 1 values, so the array is ReDimmed to index n. Example: '1.5,2,3' has two
    ''' commas and fills indexes 0–2 with 1.5, 2 and 3. A field CSng cannot convert returns False
    ''' with the array partly filled. Byte counters limit the list to 255 commas.
    ''' </summary>
    Public Function StrToArr(ByVal str As String, ByRef strArr As Single()) As Boolean
        '带右切分符分隔符的字符串
        '转换成长组
        'Comma separated string into the long set
        '********************
        Dim i As Byte
        Dim countNum As Byte

        countNum = CountSonString(str, ",")
        ReDim strArr(countNum)
        Try
            For i = 0 To countNum

                strArr(i) = CSng(GetSonString(str, ",", i + 1))

            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns a boxed PointF when pointType is True, otherwise a SizeF, built from the first two
    ''' comma fields; non-numeric fields throw to the caller.
    ''' </summary>
    Public Function StringToPS(ByVal stringPS As String, ByVal pointType As Boolean) As Object
        '坐标的二数
        'StringToPS as point or size
        '********************************
        Dim str1 As String = GetSonString(stringPS, ",", 1)
        Dim str2 As String = GetSonString(stringPS, ",", 2)
        If pointType Then
            Return New PointF(CSng(str1), CSng(str2))
        Else
            Return New SizeF(CSng(str1), CSng(str2))
        End If
    End Function
    ''' <summary>
    ''' Produces 'A,R,G,B', the order ColorStringToColor and StrClrArrToClrArr parse. Example:
    ''' opaque red gives '255,255,0,0'.
    ''' </summary>
    Public Function ColorToString(ByVal inColor As Color) As String
        '透明.(透明越小明色越透亮)
        Return inColor.A & "," & inColor.R & "," & inColor.G & "," & inColor.B

    End Function

    '*****将代码字符串改成显性颜色数组*****
    '指定一个以;符号分隔的串，转换成颜色数组
    Public Function StrClrArrToClrArr(ByVal colorList As String, _
                                      ByRef colorArr As Color()) As Boolean
        Dim myColor As Color  '创建的颜色，用于临时组颜色数组
        Dim xcolor As String '单个颜色字符串
        Dim sa, sr, sg, sb As String
        Dim countcolor As Byte '所需颜色数

        ' Entries are separated by ';' and each is wrapped in one bracket character at either end,
        ' stripped by Mid before reading A,R,G,B. Example: '(255,255,0,0);(128,0,0,255)' has one
        ' ';', so colorArr gets two colors. A malformed entry returns False with earlier entries
        ' already stored.
        countcolor = CountSonString(colorList, ";")
        ReDim colorArr(countcolor)
        Try
            For i As Byte = 0 To countcolor
                xcolor = GetSonString(colorList, ";", i + 1)
                '去头尾括号
                xcolor = Mid(xcolor, 2, Len(xcolor) - 2)
                sa = GetSonString(xcolor, ",", 1)
                sr = GetSonString(xcolor, ",", 2)
                sg = GetSonString(xcolor, ",", 3)
                sb = GetSonString(xcolor, ",", 4)
                myColor = Color.FromArgb(CInt(sa), CInt(sr), CInt(sg), CInt(sb))
                colorArr(i) = myColor
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function ColorStringToColor(ByVal strColor As String, _
                                    ByVal btm As Boolean) As Color
        '透明颜色如是很浅的颜色，需『压暗』让它能显示出来
        'btm as boolean定制色深，即暗色
        '********************************
        Dim mycolor As Color
        Dim ca, cr, cg, cb As Byte '颜色与背景的透明颜色
        Dim CSum As Byte
        If strColor = Nothing Then Return Color.Gray
        ' Text without commas is a color name: 'KnownColor.X' is matched against KnownColor enum
        ' names, anything else goes to Color.FromName, which gives an empty color for unknown
        ' names. With commas, three values are read as R,G,B with alpha 255, four as A,R,G,B, and
        ' any other count becomes opaque white. Example: '0,128,255' becomes '255,0,128,255'. btm
        ' replaces the alpha with 30 whatever was given.
        CSum = CountSonString(strColor, ",")
        If CSum = 0 Then
            If Mid(strColor, 1, 10) = "KnownColor" Then
                Dim arr As Array = [Enum].GetValues(GetType(System.Drawing.KnownColor))
                Dim n, ns As Byte
                ns = InStr(strColor, ".")
                strColor = Mid(strColor, ns + 1)
                ' The first enum name containing the text after the dot wins, so a short name can
                ' match a longer one listed earlier; index n is turned into value n + 1, which
                ' relies on the enum values running consecutively from 1 in GetValues order.
                For n = 0 To UBound(arr)
                    If InStr(arr(n).ToString, strColor) > 0 Then Exit For
                Next
                mycolor = Color.FromKnownColor(n + 1)
            Else
                mycolor = Color.FromName(strColor)
            End If
        Else
            If CSum = 2 Then
                strColor = "255," & strColor
            ElseIf CSum = 1 Or CSum >= 4 Then
                strColor = "255,255,255,255"
            End If
            '取数
            ca = CByte(GetSonString(strColor, ",", 1))
            cr = CByte(GetSonString(strColor, ",", 2))
            cg = CByte(GetSonString(strColor, ",", 3))
            cb = CByte(GetSonString(strColor, ",", 4))
            '显示输出颜色
            If btm Then
                '让背景色比字暗30
                mycolor = Color.FromArgb(30, cr, cg, cb)
            Else
                '返回原色
                mycolor = Color.FromArgb(ca, cr, cg, cb)
            End If
        End If


        Return mycolor
    End Function

    ''' <summary>
    ''' Binary search of an ascending array for intNumber, returning its index or -1. The array must
    ''' be non-empty, because the final check reads arySource(lMid) even when the loop never
    ''' narrowed anything. Example: {1, 3, 5, 7} for 5: mid 1 (3) moves low to 2, mid 2 (5) matches,
    ''' 2 is returned.
    ''' </summary>
    Friend Function gfShrArraySeek(ByVal arySource As Array, ByVal intNumber As Integer) As Int16
        '有序数组
        '递增 （>）显示大
        Dim lLow As Int16 = 0, lHigh As Int16, lMid As Int16
        lHigh = UBound(arySource)
        Do
            lMid = (lLow + lHigh) \ 2
            If arySource(lMid) = intNumber Then Exit Do
            If arySource(lMid) > intNumber Then
                lHigh = lMid - 1
            Else
                lLow = lMid + 1
            End If
        Loop While lLow <= lHigh
        If arySource(lMid) = intNumber Then
            gfShrArraySeek = lMid
        Else
            gfShrArraySeek = -1
        End If
    End Function


    '-----------070522--------------
    '   时间函数
    '**********************************
    ''' <summary>
    ''' 把时间格式00:00变成秒数
    ''' </summary>
    ''' <param name="strTime">时间格式00:00</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StrToTime(ByVal strTime As String) As Integer
        ' Fixed 'mm:ss' layout: the first two characters are minutes and everything from the
        ' fourth is seconds. Example: '03:25' gives 3 × 60 + 25 = 205. A one-digit minute such as
        ' '3:25' fails, since '3:' cannot be converted by CInt.
        Dim shrMin As Integer   '分钟数积分
        Dim shrSec As Integer  '秒钟积分

        shrMin = CInt(Mid(strTime, 1, 2)) * 60
        shrSec = CInt(Mid(strTime, 4))
        Return shrMin + shrSec

    End Function


#Region "数尺类型"
    Public Function gfStrNumberType(ByVal strNumber As String) As String
        '验证非负数
        Dim gfTypeArr() As String = {"非负正整数", "整数"}
        ' Classifies by regex: digits only gives 非负正整数, an optional leading '-' then digits gives
        ' 整数, anything else (decimals, spaces, empty text) gives 其它数. Example: '012' is the first
        ' kind, '-12' the second, '1.5' the third. In .NET \d also matches non-ASCII digits.
        Dim reg As New System.Text.RegularExpressions.Regex("^\d+$")
        If reg.Match(strNumber).Success Then
            gfStrNumberType = gfTypeArr(0)
        Else                       '判断整数
            reg = New System.Text.RegularExpressions.Regex("^-?\d+$")
            If reg.Match(strNumber).Success Then
                gfStrNumberType = gfTypeArr(1)
            Else
                gfStrNumberType = "其它数"
            End If

        End If
        Return gfStrNumberType
    End Function
#End Region
    ''' <summary>
    ''' Two independent tests over the whole string: 'Hz' if any character lies in U+4E00–U+9FA5,
    ''' else 'Zm'; then '-Qj' if any character is outside ASCII, else '-Bj'. Example: 'abc' gives
    ''' Zm-Bj, '中' gives Hz-Qj, a full-width 'ａ' gives Zm-Qj. A Chinese character therefore also
    ''' produces -Qj.
    ''' </summary>
    Public Function GetWordType(ByVal strText As String) As String
        Dim isChinese, isQj As Boolean
        Dim strReturn As String
        '判断是否为中文
        isChinese = System.Text.RegularExpressions.Regex.IsMatch(strText, "[\u4e00-\u9fa5]")
        If isChinese Then
            strReturn = "Hz"
        Else
            strReturn = "Zm"
        End If
        isQj = System.Text.RegularExpressions.Regex.IsMatch(strText, "[^\x00-\x7F]")
        If isQj Then
            strReturn = strReturn & "-Qj" '全角
        Else
            strReturn = strReturn & "-Bj" '半角
        End If
        Return strReturn
    End Function
    ''' <summary>
    ''' Convert long string  is short string
    ''' </summary>
    ''' <param name="MyString">多位数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NumLongToShort(ByVal MyString As String) As Integer
        'Convert long string  is short string
        '运算过程
        Dim Si, Q, Myshrt As Integer
        ' Sums the digits (Val gives 0 for a non-digit character), keeps the sum mod 100, and maps
        ' 0 to 10, so the result lies in 1–99. Example: '12345' sums to 15; twenty '5's sum to
        ' 100, mod 100 is 0, giving 10. DcJmJmZf uses this as its shift.
        For Si = 1 To Len(MyString)
            Myshrt = Myshrt + Val(Mid(MyString, Si, 1))
        Next
        Q = Myshrt Mod 100
        If Q = 0 Then Q = 10
        Return Q

    End Function
    ''' <summary>
    ''' 文件另复制一份在系统文件目录下
    ''' </summary>
    ''' <param name="fileName">文件名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ArrSaveFile(ByVal fileName As String) As String
        ' Shortens a full path to the part starting at the last image_dhx or music_dhx; other
        ' paths come back unchanged. Only the folder part is searched, so a file merely named
        ' image_dhx does not count. Example: 'C:\app\image_dhx\a.png' gives 'image_dhx\a.png'.
        ' Byte positions limit this to paths of 255 characters.
        Dim i, j As Byte
        Dim myWov, mystr As String   '子目录字符名
        i = InStrRev(fileName, "\") '取差长
        myWov = fileName
        If i > 0 Then
            mystr = Mid(fileName, 1, i - 1)
            If InStr(mystr, "image_dhx") > 0 Then
                j = InStrRev(fileName, "image_dhx")
                myWov = Mid(fileName, j)
            ElseIf InStr(mystr, "music_dhx") > 0 Then
                j = InStrRev(fileName, "music_dhx")
                myWov = Mid(fileName, j)
            Else
                myWov = fileName
                '以后添加其它目录
            End If
        End If
        Return myWov
    End Function
    ''' <summary>
    ''' 判断文件是否为系统图案
    ''' </summary>
    ''' <param name="fileName">文件名称</param>
    ''' <param name="mainFile">返回不带路径和扩展名的文件名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function YesNoSysPatt(ByVal fileName As String, ByRef mainFile As String) As Boolean
        If fileName = "Color" Then Return False
        Dim strPatt As String = "分层砖块，纺织图案，跳棋盘，小球"
        ' mainFile is the text between the last backslash and the first dot, so the only dot in
        ' the path is expected to be in the file name. It is then tested as a substring of the
        ' pattern list, so any fragment of a listed name, such as '小', also counts.
        Dim shrStart As Int16 = InStrRev(fileName, "\")
        Dim shrEnd As Int16 = InStr(fileName, ".")
        mainFile = Mid(fileName, shrStart + 1, shrEnd - shrStart - 1)
        If InStr(strPatt, mainFile) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "读取文件到集合函数"
    ''' <summary>
    ''' 把文件内容读到集合内
    ''' </summary>
    ''' <param name="strFile">文件名</param>
    ''' <param name="collectionText">返回集合</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadTextToCollection(ByVal strFile As String, _
                                         ByRef collectionText As Collection) As Boolean
        ' Appends each line to the caller's Collection, which must already exist and is not
        ' cleared first; blank lines are kept. StreamReader detects a byte-order mark and
        ' otherwise reads UTF-8. An I/O error returns False with the lines read so far already
        ' added.
        Dim textLine As String
        Try
            Dim strReader As New IO.StreamReader(strFile)
            Do
                textLine = strReader.ReadLine
                If textLine Is Nothing Then Exit Do
                collectionText.Add(textLine)
            Loop Until textLine Is Nothing
            strReader.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    '汉字 --> 拼音
    ''' <summary>
    ''' 汉字变拼音
    ''' </summary>
    ''' <param name="strHz">单个汉字</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Hz2Py(ByVal strHz As String) As String

        'strHz---传入的汉字

        Dim wh(2) As Byte

        ' Returns the initial letter for a Chinese character from its two-byte code in the system
        ' default code page, also storing it in Word.py. A character encoded in one byte is
        ' returned unchanged. Only the first two bytes are used, so a longer string is judged by
        ' its first character.
        Dim wHz As Integer

        Dim h, L As Integer

        '西文字符处理

        If System.Text.Encoding.Default.GetBytes(strHz).Length <= 1 Then

            Return strHz

        End If

        '获取字节数组
        Dim whzArr() As Byte = System.Text.Encoding.Default.GetBytes(strHz)

        '转换成整数 （高位，低位）
        h = whzArr(0) - &H0 : L = whzArr(1) - &H0

        ' High byte × 256 + low byte forms the code tested below. Example: bytes 176 and 161 give
        ' 176 × 256 + 161 = 45217, the lower bound of the 'A' range.
        wHz = h * 256 + L

        '判断
        Word.py = "*"
        ' The ranges do not overlap, so at most one assignment applies; there is no range for I, U
        ' or V, and codes in the gaps or outside all ranges keep '*'.
        If wHz >= 45217 And wHz <= 45252 Then Word.py = "A"
        If wHz >= 45253 And wHz <= 45760 Then Word.py = "B"
        If wHz >= 45764 And wHz <= 46294 Then Word.py = "C"
        If wHz >= 46318 And wHz <= 46825 Then Word.py = "D"
        If wHz >= 46826 And wHz <= 47009 Then Word.py = "E"
        If wHz >= 47010 And wHz <= 47296 Then Word.py = "F"
        If wHz >= 47297 And wHz <= 47613 Then Word.py = "G"
        If wHz >= 47614 And wHz <= 48118 Then Word.py = "H"
        If wHz >= 48119 And wHz <= 49061 Then Word.py = "J"
        If wHz >= 49062 And wHz <= 49323 Then Word.py = "K"
        If wHz >= 49324 And wHz <= 49895 Then Word.py = "L"
        If wHz >= 49896 And wHz <= 50370 Then Word.py = "M"
        If wHz >= 50371 And wHz <= 50613 Then Word.py = "N"
        If wHz >= 50614 And wHz <= 50621 Then Word.py = "O"
        If wHz >= 50622 And wHz <= 50905 Then Word.py = "P"
        If wHz >= 50906 And wHz <= 51386 Then Word.py = "Q"
        If wHz >= 51387 And wHz <= 51445 Then Word.py = "R"
        If wHz >= 51446 And wHz <= 52217 Then Word.py = "S"
        If wHz >= 52218 And wHz <= 52697 Then Word.py = "T"
        If wHz >= 52698 And wHz <= 52979 Then Word.py = "W"
        If wHz >= 52980 And wHz <= 53688 Then Word.py = "X"
        If wHz >= 53689 And wHz <= 54480 Then Word.py = "Y"
        If wHz >= 54481 And wHz <= 55289 Then Word.py = "Z"
        '再判断
        If Word.py = "*" Then
            ' For codes outside every range, the character is looked up in Zs and the letter at
            ' the same position in Zm is used, so the two strings must stay aligned one-to-one;
            ' InStr takes the first occurrence. A character in neither keeps '*'.
            Dim Zs As String
            'Note "*"简码汉字
            Zs = "萃邂存儋溆兖郯黟盱蘅讷沭浏沅汨澧滕鄄莘醴耒岑怡莞榄旌莒溱泗溧珲蛟桦涿蠡嵊衢雜崔骊嬉睿靓榛缤琨湄衢亳闵沱榕梓啫庾瑜鱿柚邕瘾薏薏弈肴芫腌燻薰炫鑫薤潇逍呷莴炆鲔薇煨氽菟潼荪佘苕艄鳝鲨臊飒祛糗謦炝倩芡荠杞麒芪濮枇昵茉玟焖魅漯滷泸熘鲮聆蛎苣橘茭豇鲫暨藿馄茴蚝蒿鲑枸橄茯芙翡炖咚翠脆醋苁莼豉焯蟾蝙煸荸煲孢鹌"

            Dim Zm As String
            Zm = "CXCDXYTYXHNSLYMLTJSLLCYGLJJZSLHJHZLSQZCLXRLZBKMQBMTRZZYYYYYYYYYYYYXXXXXXXXWWWWWTTTSSTSSSSSQQQQQQQQQQPPNMMMMLLLLLLLJJJJJJHHHHHGGGFFFDDCCCCCCCCBBBBBA"

            Dim zn As Int16
            zn = InStr(Zs, strHz)
            If zn > 0 Then Word.py = Zm.Substring(zn - 1, 1)
        End If

        Return Word.py

    End Function
    ''' <summary>
    ''' 转换整句为拼音
    ''' </summary>
    ''' <param name="strHz"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransPy(ByVal strHz As String) As String

        'strHz: 汉字字符串
        '返回汉字拼音字符串

        Dim mytSum As Int16
        Dim mytNo As Int16

        TransPy = ""
        ' Converts each UTF-16 character with Hz2Py and concatenates the letters, so single-byte
        ' characters pass through and unmatched Chinese ones become '*'. An empty string gives ""
        ' since the loop runs from 0 to -1. Word.py is left holding the last character's result.
        mytSum = strHz.Length - 1
        For mytNo = 0 To mytSum
            TransPy = TransPy & Hz2Py(strHz.Substring(mytNo, 1))
        Next

    End Function
#Region "词义分行函数"

    ''' <summary>
    ''' ASCII commas are first made full-width so both kinds split the text; each comma part is then
    ''' split on '；'. Each piece goes on its own line with no break after the very last, and the
    ''' separators are dropped. Example: 'a,b；c' gives 'a', 'b' and 'c' on three lines.
    ''' </summary>
    Public Function CmFh(ByVal strWord As String) As String
        'word split into a row a segment ,
        '单词或词义拆分成一行一段
        '*****
        Dim word_YJ() As String
        Dim word_Text As String
        '全部替换成逗号，分阶段取分号
        strWord = Replace(strWord, ",", "，")
        word_YJ = strWord.Split("，")
        word_Text = ""
        For i As Integer = 0 To word_YJ.Length - 1
            Dim arr() As String = word_YJ(i).Split("；")
            For n As Integer = 0 To arr.Length - 1
                If (i = word_YJ.Length - 1 AndAlso n = arr.Length - 1) Then
                    word_Text = word_Text & arr(n)
                Else
                    word_Text = word_Text & arr(n) & vbCrLf
                End If
            Next
        Next
        Return word_Text
    End Function

#End Region
    ''' <summary>
    ''' Returns a three-element string array: [0] the line count (semicolons + 1), [1] the longest
    ''' line length, [2] the text with one line per '；'-separated part. Each line but the last keeps
    ''' its '；' and all lines end in CrLf; with no '；' the text is returned as is, without CrLf.
    ''' Example: 'ab；cde' gives '2', '3' and 'ab；' CrLf 'cde' CrLf.
    ''' </summary>
    Public Function ZjFh(ByVal strZj As String) As Array
        'make sure whatfix divide , separated by ;
        Dim countZj As Byte
        Dim countLine As Int16
        Dim strText, strTmp As String
        Dim lenSon, maxLenSon As Int16
        Dim textData(2) As String

        countZj = CountSonString(strZj, "；")
        textData(0) = (1 + countZj).ToString

        If countZj = 0 Then
            strText = strZj
            textData(1) = Len(strZj).ToString
            textData(2) = strText
        Else
            strText = Nothing
            For countLine = 1 To countZj + 1
                If countLine < countZj + 1 Then
                    strTmp = GetSonString(strZj, "；", countLine) & "；"
                Else
                    strTmp = GetSonString(strZj, "；", countLine)
                End If
                lenSon = Len(strTmp)
                If lenSon > maxLenSon Then maxLenSon = lenSon
                strText = strText & strTmp & vbCrLf
            Next
            textData(1) = maxLenSon.ToString
            textData(2) = strText
        End If
        Return textData
    End Function
    ''' <summary>
    ''' Renames each file directly in directName by dropping the first two characters of its name,
    ''' copying to the new name then deleting the original. Example: '01song.mp3' becomes
    ''' 'song.mp3'. Copy refuses to overwrite, so an existing target raises and the method returns
    ''' False at that file, leaving earlier files renamed. GetFiles runs outside the Try, so a
    ''' missing folder throws to the caller.
    ''' </summary>
    Public Function FileReName(ByVal directName As String) As Boolean
        '目录下文件名称去掉前面2位数
        Dim myDirectory As New DirectoryInfo(directName)
        Dim MyFiles() As System.IO.FileInfo
        MyFiles = myDirectory.GetFiles
        Try
            Dim strName, strPath As String
            Dim countPath As Byte
            Dim myFile As System.IO.FileInfo
            For Each myFile In MyFiles
                strPath = myFile.FullName
                Dim strShortName As String
                countPath = InStrRev(myFile.FullName, "\")
                strShortName = Mid(Mid(strPath, countPath + 1), 3)
                strName = Mid(strPath, 1, countPath) & strShortName
                System.IO.File.Copy(strPath, strName, False) '同名的已在：不覆盖，出错返回False
                System.IO.File.Delete(strPath)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads the file as GB2312 and keeps only non-empty lines; the Nothing that ReadLine returns
    ''' at end of file is dropped too, because VB compares Nothing as equal to "". A missing file
    ''' returns False without touching arrTextLine; an empty file gives a zero-length array.
    ''' </summary>
    Public Function ReadFileToArray(ByVal strFile As String, ByRef arrTextLine() As String) As Boolean
        '指定文件名并处理空行
        Dim strTextLine As String
        Dim myCollections As New Collection

        If System.IO.File.Exists(strFile) Then
            Dim strReader As New IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                strTextLine = strReader.ReadLine()
                If strTextLine <> "" Then myCollections.Add(strTextLine)
            Loop Until strTextLine Is Nothing
            strReader.Close()
        Else
            Return False
        End If
        Dim arrLen As Integer = myCollections.Count
        ReDim arrTextLine(arrLen - 1)
        For i As Integer = 0 To arrLen - 1
            arrTextLine(i) = myCollections.Item(i + 1)
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Keeps blank lines, and since Add runs before the end-of-file test, the final Nothing from
    ''' ReadLine is stored as well: a three-line file gives a four-element array whose last element
    ''' is Nothing.
    ''' </summary>
    Public Function ReadFileToArray2(ByVal strFile As String, ByRef arrTextLine() As String) As Boolean
        '需保留空行
        Dim strTextLine As String
        Dim myCollections As New Collection

        If System.IO.File.Exists(strFile) Then
            Dim strReader As New IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                strTextLine = strReader.ReadLine()
                myCollections.Add(strTextLine)
            Loop Until strTextLine Is Nothing
            strReader.Close()
        Else
            Return False
        End If
        Dim arrLen As Integer = myCollections.Count
        ReDim arrTextLine(arrLen - 1)
        For i As Integer = 0 To arrLen - 1
            arrTextLine(i) = myCollections.Item(i + 1)
        Next i
        Return True
    End Function
    '-----070517新增----------
    '******************
#Region "XmL文件操作"
    '修改节点
    Public Function ModifyXml(ByVal XmlFile As String, ByVal StrGenre As String, _
                     ByVal StrTitle As String, ByVal StrValue As String) As Boolean
        If Not IO.File.Exists(XmlFile) Then Return False
        'Note xml data modify
        Dim myDoc As New Xml.XmlDocument   'xml
        Dim b As Boolean = False
        Try
            myDoc.Load(XmlFile)

            ' Expects a <root> element whose children carry a 'genre' attribute. The first child
            ' whose genre matches is searched for a child element named StrTitle; its text is
            ' replaced, the file saved, and both loops stop. No match returns False without
            ' saving. Each child must be an element: a comment or text node fails the XmlElement
            ' cast, which is caught and returns False, as is a missing <root>.
            For Each node As Xml.XmlElement In myDoc.SelectSingleNode("root").ChildNodes
                If node.GetAttribute("genre") = StrGenre Then
                    For Each aone As Xml.XmlElement In node.ChildNodes
                        If aone.Name = StrTitle Then
                            aone.InnerText = StrValue
                            myDoc.Save(XmlFile)
                            b = True
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ModifyXml = b
        Catch ex As Exception
            Return False
        End Try
    End Function
    '添加一个节点
    Public Function AddNodeXml(ByVal XmlFile As String, ByVal StrGenre As String, _
                              ByVal StrUrl As String) As Boolean
        If Not IO.File.Exists(XmlFile) Then Return False
        'Note xml data insert New node
        Try
            Dim myDoc As New Xml.XmlDocument   'xml
            myDoc.Load(XmlFile)
            Dim Xe1 As Xml.XmlElement
            ' Appends <node1 genre=StrGenre><title>StrUrl</title></node1> under the document
            ' element. Existing genres are not checked; ModifyXml and ReadXml only see the first
            ' of several, so callers needing unique genres can test NodeHaveXml first.
            Xe1 = myDoc.CreateElement("node1")
            Xe1.SetAttribute("genre", StrGenre)
            Dim xe2 As Xml.XmlElement
            xe2 = myDoc.CreateElement("title")
            xe2.InnerText = StrUrl
            Xe1.AppendChild(xe2)
            myDoc.DocumentElement.AppendChild(Xe1)
            ' The file is rewritten indented in the system default encoding; WriteContentTo emits
            ' every child of the document, including any XML declaration already present.
            Dim myWriter As New Xml.XmlTextWriter(XmlFile, System.Text.Encoding.Default)
            myWriter.Formatting = Xml.Formatting.Indented
            myDoc.WriteContentTo(myWriter)
            myWriter.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function NodeHaveXml(ByVal XmlFile As String, ByVal StrGenre As String) As Boolean
        If Not IO.File.Exists(XmlFile) Then Return False
        Dim myDoc As New Xml.XmlDocument   'xml
        Try
            myDoc.Load(XmlFile)
            ' True as soon as any child of <root> has the given genre; the same cast rules as
            ' ModifyXml apply, with failures giving False.
            For Each node As Xml.XmlElement In myDoc.SelectSingleNode("root").ChildNodes
                If node.GetAttribute("genre") = StrGenre Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "读基本节点内容函数"
#Region "读xml文件的一个节点内容"
    ''' <summary>
    ''' 读XML文件的一个节点内容
    ''' </summary>
    ''' <param name="XmlFile">xml文件</param>
    ''' <param name="StrGenre">第一类节点，没则为""</param>
    ''' <param name="StrTitle">二类点名称</param>
    ''' <returns>返回节点内容，读到即有内容，不存在返回nothing</returns>
    ''' <remarks>找不到XML文件返回Nothing</remarks>
    Public Function ReadXml(ByVal XmlFile As String, ByVal StrGenre As String, _
                   ByVal StrTitle As String) As String
        If Not IO.File.Exists(XmlFile) Then Return Nothing
        Dim myDoc As New Xml.XmlDocument   'xml
        Dim myReturn As String = Nothing
        Try
            myDoc.Load(XmlFile)
            ' Same lookup as ModifyXml but read-only. GetAttribute returns "" for a missing
            ' attribute, so StrGenre "" selects the first child without a genre. Only the first
            ' matching genre is searched: if it lacks StrTitle the result is Nothing even when a
            ' later node has it.
            For Each node As Xml.XmlNode In myDoc.SelectSingleNode("root").ChildNodes
                If CType(node, Xml.XmlElement).GetAttribute("genre") = StrGenre Then
                    For Each aone As Xml.XmlElement In node.ChildNodes
                        If aone.Name = StrTitle Then
                            myReturn = aone.InnerText
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            Return myReturn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region
#Region "安xml内容到树形法"
    'Xml To Tree
    ''' <summary>
    ''' 把XML数据显示到树形中
    ''' </summary>
    ''' <param name="strXmlFilePath">xml路径</param>
    ''' <param name="trvTarget">treeview</param>
    ''' <remarks></remarks>
    Public Sub Xml2Tree(ByVal strXmlFilePath As String, ByVal trvTarget As TreeView)
        Dim docXML As New XmlDocument

        If trvTarget Is Nothing Then Throw New ArgumentNullException("TreeView")

        'load the XML file
        Try
            docXML.Load(strXmlFilePath)

        Catch ex As System.Exception
            Dim strError As String = vbCrLf + "错误位置：ClsXml-389"

            MessageBox.Show(ex.Message + strError, "友情提示", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Exit Sub
        End Try


        Dim objParentNode As TreeNode

        ' The tree is cleared only after the file has loaded, so a load error, reported in a
        ' message box above rather than thrown, leaves the tree as it was.
        trvTarget.Nodes.Clear()

        Dim docXMLNode As Xml.XmlNode


        For Each docXMLNode In docXML.DocumentElement.ChildNodes


            ' Top-level nodes are labelled with the value of their first attribute, whatever its
            ' name, so each child of the document element must have at least one attribute.
            objParentNode = trvTarget.Nodes.Add(docXMLNode.Attributes.Item(0).Value)
            objParentNode.ImageIndex = 0

            If docXMLNode.ChildNodes.Count > 0 Then
                'Add Child elements
                AddChildNodes(docXMLNode, objParentNode)
            End If
        Next

    End Sub
    ''' <summary>
    ''' A child with a genre attribute becomes a node with image 0 labelled by its genre; one
    ''' without becomes a node with image 1 labelled with its whole inner text. Each child must be
    ''' an element, or the cast throws.
    ''' </summary>
    Public Sub AddChildNodes(ByVal XMLNode As Xml.XmlNode, ByVal ParentNode As Windows.Forms.TreeNode)
        Dim childXmlNode As Xml.XmlNode
        Dim newTNode As Windows.Forms.TreeNode
        Dim strNode As String
        For Each childXmlNode In XMLNode.ChildNodes
            strNode = CType(childXmlNode, Xml.XmlElement).GetAttribute("genre")
            If strNode = "" Then
                newTNode = ParentNode.Nodes.Add(childXmlNode.InnerText)
                newTNode.ImageIndex = 1
            Else
                newTNode = ParentNode.Nodes.Add(strNode)
                newTNode.ImageIndex = 0
            End If
            ' Recursion happens only when a child has more than one child node, so an element
            ' holding just text, such as <title>, stays a leaf; an element with a single child
            ' element is not expanded either.
            If childXmlNode.ChildNodes.Count > 1 Then
                'if this element has any child elements then
                'Recurse the child elements
                AddChildNodes(childXmlNode, newTNode)
            End If
        Next
    End Sub
#End Region
#End Region
#End Region


    '---070517
    '文字编排函数组
    '********************************************
#Region "字作成行函数"

    ''' <summary>
    ''' 把连字符号的字符串，根绝"," ";"符号分行
    ''' 相当于收录文字到系统时的分行用
    ''' </summary>
    ''' <param name="strSource">分检字符串</param>
    ''' <param name="shrMaxLine">最大行字数</param>
    ''' <param name="lineNum">返回的分行数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WordToLine(ByVal strSource As String, _
                                 ByRef shrMaxLine As Int16, ByRef lineNum As Int16) As String
        '转换一个连接为单行的三行
        '***********************
        Dim isHearing As Boolean '连线随机，临时变量用
        ' Splits a definition into display lines and returns the text, passing the longest line
        ' length back in shrMaxLine and the line count in lineNum; both ByRef values are reset
        ' here after lineNum is read.
        If lineNum = 1000 Then
            isHearing = True
        End If
        shrMaxLine = 0
        lineNum = 0

        '---
        Dim shrSum As Int16
        Dim strLine1, strLine2, strLine3 As String
        Dim shrIndex, shrIndex1, shrIndex2, shrLen1, shrLen2, shrLen3 As Int16


        '计算源字符串的分隔符数量
        WordToLine = Nothing
        ' Exactly one '；' splits the text after it into two lines. Otherwise the number of '，'
        ' decides: none keeps one line, one or two commas break after each comma, and three commas
        ' break once after the second. Separators stay at the end of their line. Other counts
        ' return Nothing with lineNum and shrMaxLine 0. Example: '甲，乙，丙，丁' gives '甲，乙，' and '丙，丁',
        ' shrMaxLine 4.
        shrSum = CountSonString(strSource, "，") '计算次分隔符号数量
        '分非细分的；符号分割各分段中的，内容，一次分段，最后一级分段不再分

        If CountSonString(strSource, "；") = 1 Then
            shrIndex = InStr(strSource, "；")
            strLine1 = Mid(strSource, 1, shrIndex)
            strLine2 = Mid(strSource, shrIndex + 1)
            WordToLine = strLine1 & vbCrLf & strLine2
            lineNum = 2
            shrLen1 = strLine1.Length
            shrLen2 = strLine2.Length
            If shrLen1 > shrLen2 Then
                shrMaxLine = shrLen1
            Else
                shrMaxLine = shrLen2
            End If
        ElseIf shrSum = 0 Then
            WordToLine = strSource
            shrMaxLine = strSource.Length
            lineNum = 1
        ElseIf shrSum = 1 Then
            lineNum = 2
            shrIndex = InStr(strSource, "，") '第一个分隔符的位置
            strLine1 = Mid(strSource, 1, shrIndex)

            If isHearing Then
                strLine2 = Mid(strSource, shrIndex + 1)

            Else
                strLine2 = Mid(strSource, shrIndex + 1)
            End If
            WordToLine = strLine1 & vbCrLf & strLine2
            shrLen1 = strLine1.Length
            shrLen2 = strLine2.Length
            If shrLen1 > shrLen2 Then
                shrMaxLine = shrLen1
            Else
                shrMaxLine = shrLen2
            End If
        ElseIf shrSum = 2 Then
            lineNum = 3
            shrIndex1 = InStr(strSource, "，") '第一个分隔符的位置
            strLine1 = Mid(strSource, 1, shrIndex1)
            shrIndex2 = SonIndexMonth(strSource, "，", 2) '第二个分隔符的位置
            If isHearing Then
                strLine2 = Mid(strSource, shrIndex1 + 1, shrIndex2 - shrIndex1)
                strLine3 = Mid(strSource, shrIndex2 + 1)
            Else
                strLine2 = Mid(strSource, shrIndex1 + 1, shrIndex2 - shrIndex1)
                strLine3 = Mid(strSource, shrIndex2 + 1)
            End If

            WordToLine = strLine1 & vbCrLf & strLine2 & vbCrLf & strLine3
            shrLen1 = strLine1.Length
            shrLen2 = strLine2.Length
            shrLen3 = strLine3.Length
            '按行长排序
            Dim arrLen() As Int16 = {shrLen1, shrLen2, shrLen3}
            Array.Sort(arrLen)
            shrMaxLine = arrLen(2)
        ElseIf shrSum = 3 Then
            lineNum = 2
            shrIndex1 = SonIndexMonth(strSource, "，", 2) '第二个分隔符的位置
            strLine1 = Mid(strSource, 1, shrIndex1)
            If isHearing Then
                strLine2 = Mid(strSource, shrIndex1 + 1)
            Else
                strLine2 = Mid(strSource, shrIndex1 + 1)
            End If

            WordToLine = strLine1 & vbCrLf & strLine2
            shrLen1 = strLine1.Length
            shrLen2 = strLine2.Length
            If shrLen1 > shrLen2 Then
                shrMaxLine = shrLen1
            Else
                shrMaxLine = shrLen2
            End If
        End If
    End Function

#End Region

#Region "图文字符尺寸获取函数"
    ''' <summary>
    ''' 根据不同的字体字号来，获取不同的字符的高度和宽度尺寸
    ''' </summary>
    ''' <param name="strText">文字内容</param>
    ''' <param name="fntWord">字体样式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWordSize(ByVal strText As String, _
                             ByVal fntWord As Font) As SizeF
        '得取字宽*******
        '**********************
        If strText = Nothing OrElse strText = "" Then Return New Size(1, 1)
        ' Measures with a Graphics from FormMain, so that form must have a handle, using a layout
        ' width of 1000 pixels beyond which text wraps and the height grows. The font passed in is
        ' disposed here, so callers pass a font they no longer need, as GetCmjs does with a new
        ' Font. Nothing or "" returns 1×1 without measuring or disposing the font.
        Dim mySizeF As SizeF       '定义１个尺寸集
        Dim mygra As Graphics = FormMain.CreateGraphics

        '注意参数的输入要求
        mySizeF = mygra.MeasureString(strText, fntWord, 1000)
        mygra.Dispose()
        fntWord.Dispose()
        Return mySizeF
    End Function
#End Region
    ''' <summary>
    ''' Draws an ellipse filling the whole size in myColor at alpha myAlp on a new 32-bit ARGB
    ''' bitmap, so the corners stay transparent. The returned image is a clone and the drawing
    ''' bitmap is disposed; the caller owns the clone.
    ''' </summary>
    Public Function DrawFillImage(ByVal myColor As System.Drawing.Color, ByVal mySize As Size, ByVal myAlp As Byte) As Image
        '绘画图片
        '输入透明度参数后，很方便地对现有图片
        '做出改变:
        Dim result As Bitmap = New Bitmap(mySize.Width, mySize.Height)
        Dim g As Graphics = Graphics.FromImage(result)
        Dim bm As SolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(myAlp, myColor))
        g.FillEllipse(bm, 0, 0, mySize.Width, mySize.Height)

        Dim img As Image = result.Clone
        g.Dispose()
        result.Dispose()
        bm.Dispose()
        Return img
    End Function

#Region "文件加密、解密"
    '实现任意文件的加密和解密
    ''' <summary>
    ''' file encrypt/decrypt util
    ''' </summary>
    ''' <param name="MyFile">raw file path</param>
    ''' <param name="MyPassword">password</param>
    ''' <param name="MyWay">in | out</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' In/Encrypt,后产生"....mi.txt"文件
    ''' Out/Decrypt,后不删除原文件，并产生"....me.txt"文件
    ''' </remarks>
    Public Function JmjmFile(ByVal MyFile As String, ByVal MyPassword As String, ByVal MyWay As String) As Boolean
        '密码是否为空
        If MyPassword = Nothing Then Return False
        ' The password's UTF-8 bytes are used directly as the DES key, so they must be exactly 8
        ' bytes, for example 8 ASCII characters; any other length makes CreateEncryptor or
        ' CreateDecryptor throw and the method returns False.
        Dim fs As FileStream
        Dim rdlen, totlen As Long
        Dim outFilePath As String
        Dim MybyteArray(100) As Byte
        Dim MyDESCSP As New DESCryptoServiceProvider

        'IV 必须是八个字节，可以理解为随机取的八个字符
        Dim DesIV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim PasswordByteArray() As Byte

        '秘密密钥指定后创建编码
        PasswordByteArray = System.Text.Encoding.UTF8.GetBytes(MyPassword)
        '取文件名加上mi或me
        Dim myfileName As String
        Dim shr1, shr2 As Int16
        ' The output goes next to the input with 'mi' (encrypt) or 'me' (decrypt) inserted before
        ' the last dot of the file name. Example: 'C:\d\a.txt' becomes 'C:\d\ami.txt'. A name
        ' without a dot gives Mid a negative length, which is caught and returns False.
        shr1 = InStrRev(MyFile, "\")
        myfileName = Mid(MyFile, shr1 + 1)
        shr2 = InStrRev(myfileName, ".")


        Try
            '选择加密还是解密
            Select Case MyWay
                Case "in"  '加密
                    '文件输入流
                    fs = New FileStream(MyFile, FileMode.Open, FileAccess.Read)
                    '建立新的输出文件流
                    outFilePath = Mid(MyFile, 1, shr1) & Mid(myfileName, 1, shr2 - 1) & "mi" & Mid(myfileName, shr2)
                    Dim outFs As New FileStream(outFilePath, FileMode.OpenOrCreate, FileAccess.Write)
                    ' SetLength(0) truncates an existing output file opened with OpenOrCreate, so
                    ' no bytes of a longer earlier file remain after the new content.
                    outFs.SetLength(0)
                    rdlen = 0
                    totlen = fs.Length '文件长度
                    Dim mycrypt As New CryptoStream(outFs, MyDESCSP.CreateEncryptor(PasswordByteArray, DesIV), CryptoStreamMode.Write)
                    '读取文件流，并写到加密文件
                    Dim size As Integer
                    ' Copies in 100-byte chunks until the input length is consumed. Closing the
                    ' CryptoStream writes the final padded block and closes outFs with it, so it
                    ' is closed first.
                    While (rdlen < totlen) '每次读取100个字节数
                        size = fs.Read(MybyteArray, 0, 100)
                        mycrypt.Write(MybyteArray, 0, size)
                        rdlen = rdlen + size
                    End While
                    mycrypt.Close()
                    fs.Close()
                    outFs.Close()
                Case "out"  '解密        
                    '文件文件流
                    fs = New FileStream(MyFile, FileMode.Open, FileAccess.Read) '建立新的输出文件流
                    outFilePath = Mid(MyFile, 1, shr1) & Mid(myfileName, 1, shr2 - 1) & "me" & Mid(myfileName, shr2)
                    Dim outFs As New FileStream(outFilePath, FileMode.OpenOrCreate, FileAccess.Write)
                    outFs.SetLength(0)
                    totlen = fs.Length
                    rdlen = 0
                    ' With a wrong key or damaged input the padding check fails when the
                    ' CryptoStream is closed; that exception is caught and the method returns
                    ' False.
                    Dim Encstream As New CryptoStream(outFs, MyDESCSP.CreateDecryptor(PasswordByteArray, DesIV), CryptoStreamMode.Write)
                    '读取加密文件流到以解密
                    While (rdlen < totlen)
                        Dim len As Integer = fs.Read(MybyteArray, 0, 100)
                        Encstream.Write(MybyteArray, 0, len)
                        rdlen = rdlen + len
                    End While
                    Encstream.Close()
                    Encstream.Dispose()
                    outFs.Close()
                    outFs.Dispose()
                    fs.Close()
                    fs.Dispose()
            End Select
            ' A MyWay other than 'in' or 'out' also reaches here and returns True without writing
            ' anything.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
    '按最小最大值取不重复随机组
    Public Function GetSjs(ByVal shrMin As Int16, ByVal shrMax As Int16, ByRef arrSjs() As Int16) As Boolean
        ' Fills arrSjs with a random permutation of shrMin..shrMax by rejection: each slot draws
        ' until it gets a value not used yet. Slots start at -1 so an unfilled slot never matches
        ' a drawn value. Slots are indexed by the value shrNum itself, so shrMin must be 0, as in
        ' GetCmNoe. Example: 0..3 yields an order such as {2, 0, 3, 1}.
        Dim shrNum, shrZdz As Int16
        Randomize()
        ReDim arrSjs(shrMax - shrMin) '计算容量
        For shrNum = shrMin To shrMax
            '初始设置为-1
            arrSjs(shrNum) = -1
        Next
        For shrNum = shrMin To shrMax
            Do
                ' CShort rounds Rnd() × shrMax, giving shrMin..shrMin + shrMax, with each end
                ' value half as likely per draw as the inner ones.
                shrZdz = shrMin + CShort(Rnd() * shrMax)
            Loop While Array.IndexOf(arrSjs, shrZdz) <> -1
            arrSjs(shrNum) = shrZdz '取添加的词目ID
        Next
        Return True
    End Function



    ''' <summary>
    ''' Cuts the text into 15-character pieces, each followed by CrLf. Example: 32 characters give
    ''' lines of 15, 15 and 2. Empty input returns Nothing; the Int16 counter limits the length to
    ''' 32767.
    ''' </summary>
    Public Function TextToLine(ByVal strWord As String) As String
        '所有分段内容，总是15个字，再加vbCrLf作成一行又一行
        Dim strAll As String = Nothing
        Dim i As Int16
        For i = 1 To Len(strWord) Step 15
            Dim ss As String = Mid(strWord, i, 15)
            strAll = strAll & ss & vbCrLf
        Next
        Return strAll
    End Function
    ''' <summary>
    ''' Converts a Gregorian date to a Chinese-calendar month and day string, such as 正月初一 or, for a
    ''' repeated month, 闰 plus the month name. Ywd holds one packed entry per lunar year counted
    ''' from 1921. The date becomes a day offset, then lunar months are subtracted year by year
    ''' until the remainder fits in a month; a date past the last entry returns Nothing.
    ''' </summary>
    Public Function GetLunarDate(ByVal SolarDate As Date) As String
        Dim Ywd(), Bgz, Bgx, Bsz, Bss, Bby As Object
        Dim Vmdl, Vmdu As Object '星期，传入日期距基准日的天数
        Dim Vlgz, Vlgs, Vlgx, Vyfs, Vyfh, Vby As Object
        Dim strLunar As Object
        Dim WeekdayArr(), TarArr(), MnArr(), SdArr(), LyArr(), RqArr(), YyArr() As Object
        Dim strMonthDay As Object
        WeekdayArr = New Object() {" * ", "周日", "周一", "周二", "周三", "周四", "周五", "周六"}
        TarArr = New Object() {"甲", "乙", "丙", "丁", "戊", "己", "庚", "辛", "壬", "癸"}
        MnArr = New Object() {"子", "丑", "寅", "卯", "辰", "巳", "午", "未", "申", "酉", "戌", "亥"}
        SdArr = New Object() {"鼠", "牛", "虎", "兔", "龙", "蛇", "马", "羊", "猴", "鸡", "狗", "猪"}
        LyArr = New Object() {"*", "初一", "初二", "初三", "初四", "初五", "初六", "初七", "初八", "初九", "初十", _
                               "十一", "十二", "十三", "十四", "十五", "十六", "十七", "十八", "十九", "二十", _
                               "廿一", "廿二", "廿三", "廿四", "廿五", "廿六", "廿七", "廿八", "廿九", "三十"}
        RqArr = New Object() {"*", "正", "二", "三", "四", "五", "六", "七", "八", "九", "十", "十一", "腊"}
        YyArr = New Object() {0, 31, 59, 90, 120, 151, 181, 212, 243, 273, 304, 334}
        Ywd = New Object() {2635, 333387, 1701, 1748, 267701, 694, 2391, 133423, 1175, 396438, 3402, 3749, _
                            331177, 1453, 694, 201326, 2350, 465197, 3221, 3402, 400202, 2901, 1386, 267611, _
                            605, 2349, 137515, 2709, 464533, 1738, 2901, 330421, 1242, 2651, 199255, 1323, _
                            529706, 3733, 1706, 398762, 2741, 1206, 267438, 2647, 1318, 204070, 3477, 461653, _
                            1386, 2413, 330077, 1197, 2637, 268877, 3365, 531109, 2900, 2922, 398042, 2395, 1179, _
                            267415, 2635, 661067, 1701, 1748, 398772, 2742, 2391, 330031, 1175, 1611, 200010, _
                            3749, 527717, 1452, 2742, 332397, 2350, 3222, 268949, 3402, 3493, 133973, 1386, _
                            464219, 605, 2349, 334123, 2709, 2890, 267946, 2773, 592565, 1210, 2651, 395863, _
                            1323, 2707, 265877}

        Bgz = DateAndTime.Year(SolarDate)
        Bgx = DateAndTime.Month(SolarDate)
        Bsz = SolarDate.Day
        Bby = Bgz & "年"
        If Bgx < 10 Then
            Bby = Bby & "0" & Bgx & "月"
        Else
            Bby = Bby & Bgx & "月"
        End If
        If Bsz < 10 Then
            Bby = Bby & "0" & Bsz & "日"
        Else
            Bby = Bby & Bsz & "日"
        End If
        Vmdl = DateAndTime.Weekday(SolarDate, vbSunday)
        Bss = WeekdayArr(Vmdl)

        ' Day offset: 365 per year since 1921, one extra per four years, the days before the month
        ' from YyArr, plus the day of the month, less 38; one more day in years divisible by 4
        ' after February. Example: 1 March 1921 gives 0 + 0 + 1 + 59 − 38 = 22.
        Vmdu = (Bgz - 1921) * 365 + Int((Bgz - 1921) / 4) + Bsz + YyArr(Bgx - 1) - 38
        If (Bgz Mod 4 = 0) And Bgx > 2 Then
            Vmdu = Vmdu + 1
        End If
        Vby = 0
        Vlgz = 0
        Do
            If Vlgz > UBound(Ywd) Then Return Nothing '表只到2020年，之后的日期没有农历
            ' An entry below 4095 fits in 12 bits and gives a 12-month year, bits 11 down to 0; a
            ' larger one gives 13 months, bits 12 down to 0. Each month's bit, found by halving
            ' the entry Vlgs times and taking mod 2, adds 0 or 1 to a 29-day base.
            If Ywd(Vlgz) < 4095 Then
                Vlgx = 11
            Else
                Vlgx = 12
            End If
            Vlgs = Vlgx
            Do While Vlgs >= 0
                Vyfh = Ywd(Vlgz)
                For Vyfs = 1 To Vlgs
                    Vyfh = Int((Vyfh / 2))
                Next
                Vyfh = Vyfh Mod 2
                If Vmdu <= (29 + Vyfh) Then
                    Vby = 1
                    Exit Do
                Else
                    Vmdu = (Vmdu - 29 - Vyfh)
                End If
                Vlgs = Vlgs - 1
            Loop
            If Vby = 1 Then
                Exit Do
            End If
            Vlgz = Vlgz + 1
        Loop
        Bgz = (1921 + Vlgz)
        ' The month number is the bit position counted from the top, starting at 1. In 13-month
        ' years the month at Int(entry / 65536) + 1 is the repeated one: it is made negative so
        ' the text gets 闰, and later months shift down by one.
        Bgx = (Vlgx - Vlgs) + 1
        Bsz = Vmdu
        If Vlgx = 12 Then
            If Bgx = Int((Ywd(Vlgz) / 65536)) + 1 Then
                Bgx = 1 - Bgx
            ElseIf Bgx > Int((Ywd(Vlgz) / 65536)) + 1 Then
                Bgx = Bgx - 1
            End If
        End If
        strLunar = "农历" & TarArr(((Bgz - 4) Mod 60) Mod 10) & MnArr(((Bgz - 4) Mod 60) Mod 12) & "年" & _
                   "(" & SdArr(((Bgz - 4) Mod 60) Mod 12) & ")"
        If Bgx < 1 Then
            strMonthDay = "闰" & RqArr(-1 * Bgx)
        Else
            strMonthDay = RqArr(Bgx)
        End If

        strMonthDay = strMonthDay & "月"
        ' Bsz is the remaining day count, 1 to 30, used directly as the LyArr index; index 0 is a
        ' placeholder.
        strMonthDay = strMonthDay & LyArr(Bsz)
        Return (strMonthDay)
    End Function
#Region "获取地址用函数"
    ''' <summary>
    ''' 取得本机IP地址
    ''' </summary>
    ''' <returns>返回本机IP地址</returns>
    ''' <remarks></remarks>
    Public Function GetIp() As String
        Try
            '以下一句为模拟表单Post提交，另：如果你是通过UTF-8编码抓取的中文这个地方要通过UTF-8    
            Dim myurl As String = "http://www.ikaka.com/ip/index.asp"
            Dim strCodei As String = "GB2312" '抓取得文字编码     
            Dim uri As New Uri(myurl)
            Dim htmlBytes As Byte() = Encoding.ASCII.GetBytes("")
            '创建System.Net.WebRequest对象    
            Dim request As HttpWebRequest = WebRequest.Create(uri)
            '设置提交方式    
            request.Method = "POST"
            '设置编码方式    
            request.ContentType = "application/x-www-form-urlencoded"
            '提交的数据长度
            request.ContentLength = 0
            '创建一个HTTP客户端    
            request.CookieContainer = New CookieContainer()
            '通过GetRequestStream()方法发送信息    
            '这个GetRequestStream()方法获公开了一个流实例    
            '用于向要访问的页面提交数据。    
            request.GetRequestStream().Write(htmlBytes, 0, htmlBytes.Length)
            '使用System.Net.WebResponse对象取提交后的反馈信息。    
            '使用HttpWebResponse()获取反馈信息，与WebReponse作用相同。    
            Dim response As HttpWebResponse = request.GetResponse()
            '从反馈的信息中读取流数据。    
            Dim reader As StreamReader = New StreamReader(response.GetResponseStream(), Encoding.GetEncoding(strCodei))
            '获取抓取的网页源代码    
            Dim myLine As String
            Dim result As String = Nothing '设置临时变量,存储抓来的数据。    

            Do
                myLine = reader.ReadLine()
                ' The final Nothing line adds one more CrLf; offsets are measured from the marker,
                ' so this does not affect the cut.
                result = result + myLine & vbCrLf
            Loop Until myLine Is Nothing


            reader.Close()
            request.Abort()
            response.Close()


            Dim strIp As String
            Dim myIdInt As Int32
            myIdInt = InStr(result, "你的IP")
            strIp = Mid(result, myIdInt + 21, 20)
            '计算值
            myIdInt = InStr(strIp, "<")
            result = Mid(strIp, 1, myIdInt - 1)
            '返回值
            Return result
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
#End Region
#Region "硬件序列码读取函数"
    '获取硬件标识
    ''' <summary>
    ''' 获取硬件标识
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMachineId() As String
        ' Builds the machine code from two hardware strings: the ProcessorId of the last
        ' Win32_Processor instance, and the first non-empty SerialNumber from Win32_PhysicalMedia.
        ' Each falls back to a fixed string when WMI returns nothing or fails; if the
        ' physical-media query throws, the signature of the last Win32_DiskDrive is used instead.
        Dim myNh, myZh As String '生成注册码
        Dim myquni, myquzh As Long
        Dim myNnn As Integer
        '取CPU硬件号
        myNh = "hnxpzlp" '默认CPU号
        Try
            Dim cpuClass As New ManagementClass("Win32_Processor") '获取CPU序列号代码
            Dim myCPUNos As ManagementObjectCollection = cpuClass.GetInstances
            For Each myNo As ManagementObject In myCPUNos '获取CPU序列号
                myNh = myNo.Properties("ProcessorId").Value.ToString
            Next
        Catch ex As Exception
        End Try
        '获取硬盘序列号
        myZh = "plzpxnh" '硬盘序列号
        Try
            Dim MClass As ManagementObjectSearcher
            MClass = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
            Dim mC As String : mC = Nothing
            For Each moM As ManagementObject In MClass.Get
                mC = moM("SerialNumber").ToString.Trim()
                If mC <> Nothing Then
                    myZh = mC
                    Exit For
                End If
            Next
        Catch ex As Exception '这部份没测试
            Try
                Dim sn As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
                Dim diskSn As UInteger
                For Each [moD] As ManagementObject In sn.Get
                    diskSn = CType([moD]("signature"), UInteger)
                Next
                myZh = diskSn.ToString
            Catch
            End Try
        End Try
        '最后生成二部份的内容
        myquni = 0
        ' Each string is reduced to the sum of its character codes and the two decimal sums are
        ' concatenated. Example: 'AB' gives 65 + 66 = 131 and '12' gives 49 + 50 = 99, so the code
        ' is '13199'. Different hardware strings can produce the same sums.
        For i As Integer = 1 To Len(myNh)
            myNnn = Asc(Mid(myNh, i, 1))
            myquni = myquni + myNnn
        Next
        myquzh = 0
        For i As Integer = 1 To Len(myZh)
            myNnn = Asc(Mid(myZh, i, 1))
            myquzh = myquzh + myNnn
        Next
        Return myquni.ToString() & myquzh.ToString()
    End Function
#End Region
    '软件－密码函数
    ''' <summary>
    ''' 字串加密、解密
    ''' </summary>
    ''' <param name="MyData">要加密、解密的原数据</param>
    ''' <param name="intWay">加密１，解密２ </param>
    ''' <param name="MyPassword">加密、解密的密钥</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DcsfJmzfc(ByVal MyData As String, ByVal intWay As Byte, ByVal MyPassword As String) As String
        'IV 必须是八个字节，可以理解为随机取的八个字符
        Dim DesIV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        ' DES in the provider's default CBC mode with PKCS7 padding, the key taken from the UTF-8
        ' bytes of MyPassword (8 bytes required) and the fixed IV above. Encrypting turns UTF-8
        ' text into Base64, and exceptions there reach the caller. Decrypting reverses it, and any
        ' failure (bad Base64, wrong key, bad padding) returns the input prefixed with '#'. An
        ' intWay other than the two DcDm values returns Nothing.
        Dim mydcs As New System.Security.Cryptography.DESCryptoServiceProvider()
        Select Case intWay

            Case DcDm.加密

                Dim PasswordByteArray() As Byte
                PasswordByteArray = System.Text.Encoding.UTF8.GetBytes(MyPassword)
                Dim MyByte() As Byte = System.Text.Encoding.UTF8.GetBytes(MyData)
                Dim ms As New MemoryStream()
                Dim mycsc As New CryptoStream(ms, mydcs.CreateEncryptor(PasswordByteArray, DesIV), CryptoStreamMode.Write)
                mycsc.Write(MyByte, 0, MyByte.Length)
                mycsc.FlushFinalBlock()
                DcsfJmzfc = Convert.ToBase64String(ms.ToArray())

            Case DcDm.解密
                Try
                    Dim PasswordByteArray() As Byte
                    PasswordByteArray = System.Text.Encoding.UTF8.GetBytes(MyPassword)
                    '待解密的流
                    Dim MyByte() As Byte = Convert.FromBase64String(MyData)
                    Dim ms As New MemoryStream()
                    Dim mycsc As New CryptoStream(ms, mydcs.CreateDecryptor(PasswordByteArray, DesIV), CryptoStreamMode.Write)
                    mycsc.Write(MyByte, 0, MyByte.Length)
                    mycsc.FlushFinalBlock()
                    DcsfJmzfc = New UTF8Encoding().GetString(ms.ToArray())
                Catch ex As Exception
                    DcsfJmzfc = "#" & MyData
                End Try
            Case Else
                Return Nothing
        End Select
        Return DcsfJmzfc
    End Function
    ''' <summary>
    ''' 一种加密解密法，仅为文本，不含符号，用于打印及API所需加密解密
    ''' </summary>
    ''' <param name="strText">所需加密解密的字符</param>
    ''' <param name="strWay">1加密，2解密</param>
    ''' <param name="strKey">密钥</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DcJmJmZf(ByVal strText As String, ByVal strWay As String, ByVal strKey As String) As String

        If strText = Nothing Then Return Nothing
        'strText为所需加密解密的字符
        'strWay为加密、解密用的符号，用1、2分别表示
        'strKey为密钥
        Dim sd As New System.Text.StringBuilder(300)

        Dim MyNo As Int32
        Dim c As String '用于临时存储单个字符
        '将密钥值变成加密用的值
        Dim jmKey As Int16 = NumLongToShort(strKey)
        For i As Int32 = 0 To strText.Length - 1
            c = strText(i)

            ' 取得字符在数组中的位置。
            MyNo = Array.IndexOf(Dzlb, c)

            ' 如果是字母表中的字符。
            If MyNo >= 0 Then
                ' 指定加密格式。
                If strWay = "1" Then

                    ' 计算加密字母。
                    MyNo = MyNo + jmKey
                    If MyNo > Dzlb.Length - 1 Then
                        MyNo = MyNo Mod Dzlb.Length
                    End If
                ElseIf strWay = "2" Then
                    ' 计算密文字母。
                    MyNo = MyNo - jmKey
                    If MyNo < 0 Then
                        MyNo = MyNo + Dzlb.Length
                    End If
                End If
                ' 加入字符串。
                sd.Append(Dzlb(MyNo))
            Else
                ' 其他字符照抄。
                sd.Append(c)
            End If
        Next

        ' 回传字符串。
        Return sd.ToString()
    End Function

    ''' <summary>
    ''' 由用户机器码生成注册码
    ''' </summary>
    ''' <param name="yhJqm">用户机器码</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZcm(ByVal yhJqm As String) As String
        ' Derives the registration code from the numeric machine code: three rounds of adding the
        ' number to its digit-reversed form, then adding a fixed constant. Example: '12' gives 12
        ' + 21 = 33, 33 + 33 = 66, then 66 + 66 + 3325157 = 3325289. Reversal drops leading zeros
        ' ('10' reversed is 1). Non-numeric input or a Long overflow returns Nothing.
        Try
            Dim yhjqml As Long = CType(yhJqm, Long)
            Dim myqqString As String = yhjqml.ToString
            Dim tempString As String = " "
            Dim sTempArray() As Char
            sTempArray = myqqString.ToCharArray '把字符串转换为字符数组，待将字符顺序颠倒
            Array.Reverse(sTempArray) '将字符数组排序颠倒
            tempString = sTempArray '将颠倒后的字符数组再转换为字符串
            Dim temp1 As Long = yhjqml + CType(tempString, Long)

            sTempArray = temp1.ToString.ToCharArray '把字符串转换为字符数组
            Array.Reverse(sTempArray) '将字符数组排序颠倒
            tempString = sTempArray '将颠倒后的字符数组再转换为字符串
            Dim temp2 As Long = temp1 + CType(tempString, Long)

            sTempArray = temp2.ToString.ToCharArray '把字符串转换为字符数组
            Array.Reverse(sTempArray) '将字符数组排序颠倒
            tempString = sTempArray '将颠倒后的字符数组再转换为字符串
            Return (temp2 + CType(tempString, Long) + 3325157).ToString
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#Region "读取文件的HASH值"
    ''' <summary>
    ''' Returns the file's SHA-1 hash as 40 upper-case hex digits, two per byte via X2, or Nothing
    ''' on any error. With copyYn the file is first copied to DirPath\zlp.exe and the copy is
    ''' hashed, so the original is only read by File.Copy, whereas FileMode.Open alone asks for
    ''' read-write access.
    ''' </summary>
    Public Function GetHaxCode(ByVal filename As String, ByVal copyYn As Boolean) As String
        Dim myhash As String = Nothing
        Dim tempfile As String = filename
        Try
            If copyYn Then
                System.IO.File.Copy(filename, DirPath & "zlp.exe", True)
                tempfile = DirPath & "zlp.exe"
            End If
            Dim md5pro As HashAlgorithm = HashAlgorithm.Create("SHA1")
            Dim myFstream As Stream = New FileStream(tempfile, FileMode.Open)
            Dim myBytes As Byte() = md5pro.ComputeHash(myFstream)
            Dim filehashlen As Integer = myBytes.Length

            Dim myStrbul As New StringBuilder(filehashlen)
            For Each b As Byte In myBytes
                myStrbul.AppendFormat("{0:X2}", b)
            Next

            myhash = myStrbul.ToString
            md5pro.Clear()
            myFstream.Dispose()
        Catch ex As Exception
        End Try
        ' The temporary copy is removed even when hashing failed; errors from the delete are
        ' ignored.
        If copyYn Then
            Try

                If System.IO.File.Exists(tempfile) Then System.IO.File.Delete(tempfile)
            Catch ex As Exception

            End Try
        End If
        Return myhash
    End Function
#End Region
End Module
