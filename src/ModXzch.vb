' Supplies the word, idiom and English lookup features of the program. It draws random entries
' from Access databases under DirPath & "data\", builds idiom chains and a sixteen-tile idiom
' puzzle, runs category searches, and loads results into the shared WordInfor grid and the
' TreeView2 list. Queries go through ModSub.DataSeek, which leaves its rows in MdbTable; each
' caller reads MdbTable and then disposes it. The chain routines share Szcy, SzcySz and Bcfsz, so
' GetBcfCysz must run after Szcy is loaded and before any search that indexes SzcySz or tests
' Bcfsz. CyjlHx and CyjlHx2 clear Bcfsz when they finish, so the next search rebuilds it. Stored
' CM text goes through DcJmJmZf with DcDm.解密 for display, and search keys go through it with
' DcDm.加密 before comparison.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Module ModXzch

    ''' <summary>
    ''' Fills Word with one random entry of the kind named by Cznr, then prepares output for the
    ''' mode in CxFs: 音乐词展 copies cm into zj, and 图片词展 renders cy into the ForeImg0 bitmap. Each
    ''' case fetches its candidate rows, picks one at random, reads it and jumps to ExitFor, so the
    ''' rendering step runs after every case. Any exception lands in the Catch, which sets cm to 未找到
    ''' and empties cy. That includes an empty result, where Rows(ID) has no row to return.
    ''' </summary>
    Friend Sub GetCzText()
        Dim strSql As String = Nothing
        Randomize()
        Dim recodNum As Integer
        ' ID is overwritten in each case before it is read.
        Dim ID As Integer = Int(Rnd() * 10)

        ' ChrW(&HFF0C) is the fullwidth comma; the Chinese cases tell words from sentences by
        ' whether CM contains it.
        Dim Ch1 As String = ChrW(&HFF0C)
        Try
            Select Case Cznr
                Case "中文词语"
                    ' Words are stored entries with no fullwidth comma and a CM length of at least
                    ' four; the length test runs on the stored form of CM.
                    strSql = "select CM,ID from " & "hzck" & " where(instr(CM,'" & Ch1 & "') = 0 and len(CM) >= 4 )"
                    ' If the query fails, control skips to ExitFor with Word still holding the
                    ' previous entry, so a picture mode still renders the old cy.
                    If ModSub.DataSeek(DirPath & "data\hzck.mdb", "hzck", strSql) = False Then GoTo ExitFor
                    recodNum = MdbTable.Rows.Count
                    Randomize()
                    ' Int(Rnd() * recodNum) gives a row index from 0 to recodNum - 1. With 500
                    ' rows and Rnd returning 0.9987, the product 499.35 truncates to 499, the last
                    ' row.
                    ID = Int(Rnd() * recodNum)
                    MdbRow = MdbTable.Rows(ID)
                    Word.cm = DcJmJmZf(MdbRow(0), DcDm.解密, YSMM)
                    ' The ID read here links the entry to its explanation in hfck.mdb, which the
                    ' next query looks up by the same ID.
                    Word.ID = CInt(MdbRow(1))
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    strSql = "select CY from " & "hfck" & " where (ID=" & Word.ID & ")"
                    If ModSub.DataSeek(DirPath & "data\hfck.mdb", "hfck", strSql) = False Then GoTo ExitFor
                    ' Only the first matching explanation row is used; if there is none, Rows(0)
                    ' throws and the Catch reports 未找到.
                    MdbRow = MdbTable.Rows(0)
                    Word.cy = CStr(MdbRow(0))
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    GoTo ExitFor
                    '**************************
                Case "中文句子"
                    ' Sentences are the entries whose CM contains the fullwidth comma, with no
                    ' length limit; the rest of this case mirrors the word case.
                    strSql = "select CM,ID from " & "hzck" & "  where(instr(CM,'" & Ch1 & "') > 0 )"
                    If ModSub.DataSeek(DirPath & "data\hzck.mdb", "hzck", strSql) = False Then GoTo ExitFor
                    recodNum = MdbTable.Rows.Count
                    Randomize()
                    ID = Int(Rnd() * recodNum)
                    MdbRow = MdbTable.Rows(ID)
                    Word.cm = DcJmJmZf(MdbRow(0), DcDm.解密, YSMM)
                    Word.ID = CInt(MdbRow(1))
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    strSql = "select CY from " & "hfck" & " where (ID=" & Word.ID & ")"
                    If ModSub.DataSeek(DirPath & "data\hfck.mdb", "hfck", strSql) = False Then GoTo ExitFor
                    MdbRow = MdbTable.Rows(0)
                    Word.cy = CStr(MdbRow(0))
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    GoTo ExitFor
                    '***************************
                Case "英语单词"
                    ' English words come from zhck rows whose JC column contains G. Unlike the
                    ' Chinese cases, CY is the column passed through DcJmJmZf here, while CM is
                    ' read as stored.
                    strSql = "select CM,CY from " & "zhck" & " where (instr(JC,'G') > 0 )"
                    If ModSub.DataSeek(DirPath & "data\zhck.mdb", "zhck", strSql) = False Then GoTo ExitFor
                    recodNum = MdbTable.Rows.Count
                    Randomize()
                    ID = Int(Rnd() * recodNum)
                    MdbRow = MdbTable.Rows(ID)
                    Word.cy = DcJmJmZf(MdbRow(1), DcDm.解密, YSMM)
                    Word.cm = CStr(MdbRow(0))
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    GoTo ExitFor
                    '*******************************
                Case "英语句子"
                    Dim strTable1 As String
                    strTable1 = "yyjz"
                    ' English sentences are drawn from the whole yyjz table with no filter.
                    strSql = "select YY,HY from " & strTable1 & " "
                    If ModSub.DataSeek(DirPath & "data\yyjz.mdb", strTable1, strSql) = False Then GoTo ExitFor
                    recodNum = MdbTable.Rows.Count
                    Randomize()
                    ID = Int(Rnd() * recodNum)
                    MdbRow = MdbTable.Rows(ID)
                    ' The two columns are joined with a line break, YY above HY, and cm is left as
                    ' it was.
                    Word.cy = CStr(MdbRow(0) & ControlChars.CrLf & MdbRow(1))
                    MdbTable.Dispose()
                    MdbRow.Delete()
            End Select
ExitFor:
            ' ExitFor is reached from every case, including after a failed query, so this block
            ' works on whatever Word holds by then.
            If CxFs = "音乐词展" Then
                Word.zj = Word.cm
            ElseIf CxFs = "图片词展" Then
                Dim myRect As Rectangle
                Dim fRect As Rectangle
                ' The bitmap is xcW + 10 wide and 50 high. The text box is inset 5 pixels, so it
                ' spans 5 to xcW + 5 horizontally and leaves a 5 pixel margin on each side.
                myRect = New Rectangle(5, 5, FormNet.xcW, 45)
                fRect = New Rectangle(0, 0, FormNet.xcW + 10, 50)
                Dim fBrush As New System.Drawing.Drawing2D.LinearGradientBrush(fRect, Color.FromArgb(255, 199, 219, 226), Color.FromArgb(255, 230, 240, 252), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                Dim bm As New Bitmap(FormNet.xcW + 10, 50)
                Dim bg As Graphics = Graphics.FromImage(bm)
                bg.FillRectangle(fBrush, fRect)
                Dim sF As New StringFormat()
                sF.Alignment = StringAlignment.Near
                bg.DrawString(Word.cy, New Font("宋体", 11), Brushes.Black, myRect, sF)
                ' TextLockYN is raised around the ForeImg0 assignment. The clone lets bm be
                ' disposed right after while ForeImg0 keeps its own image.
                TextLockYN = True
                ForeImg0 = bm.Clone
                TextLockYN = False
                bg.Dispose()
                bm.Dispose()
                bm = Nothing
            End If
        Catch ex As Exception
            ' Any failure in lookup or drawing leaves this fixed result rather than a partial one.
            Word.cm = "未找到"
            Word.cy = ""
        End Try
    End Sub

    ''' <summary>
    ''' Turns the idioms in arrFind into a flat array of tokens, one per character, each made of
    ''' zjh, a one-digit flag and the character. Flag 1 marks each idiom's first character and the
    ''' last character of the final idiom. Flag 2 marks at most one inner character per idiom,
    ''' picked at random among characters present in collBcf and not yet picked in this call. Flag 0
    ''' marks the rest. Only idioms at positions 2 through sl - 3 can get a flag 2. The tokens go
    ''' into arrJlzl and the function returns True.
    ''' </summary>
    Private Function GetJlwzSz(ByVal arrFind As ArrayList, ByVal collBcf As Collection, ByVal zjh As String, ByRef arrJlzl() As String) As Boolean

        Randomize()
        Dim sl, rndNum, zh As Short
        Dim I As Integer
        Dim curZh As String
        Dim arrList As New ArrayList
        Dim collFc As New Collection
        sl = arrFind.Count
        For I = 0 To sl - 1
            curZh = arrFind(I)
            Dim fcyn As Boolean = False
            ' j stops at Length - 2, so each idiom's last character is left out; only the final
            ' idiom adds its last character, after this loop. In a chain where each idiom begins
            ' with the previous one's last character, every character then appears once.
            For j As Integer = 0 To curZh.Length - 2
                If I >= 2 And I < sl - 2 Then
                    ' Int(Rnd() * sl) Mod 5 falls below 3 in roughly three draws of five, exactly
                    ' three in five when sl is 5. A candidate inner character is considered with
                    ' that chance at each position until one is flagged.
                    rndNum = Int(Rnd() * sl) Mod 5
                    If rndNum < 3 And j > 0 And fcyn = False Then
                        If collBcf.Contains(curZh(j)) = True Then
                            ' collFc remembers characters already flagged 2, so the same character
                            ' is never flagged in two idioms.
                            If collFc.Contains(curZh(j)) = False Then
                                arrList.Add(zjh & "2" & curZh(j))
                                fcyn = True
                                collFc.Add(curZh(j), curZh(j))
                            Else
                                arrList.Add(zjh & "0" & curZh(j))
                            End If
                        Else
                            arrList.Add(zjh & "0" & curZh(j))
                        End If
                    Else
                        If j = 0 Then
                            arrList.Add(zjh & "1" & curZh(0))
                        Else
                            arrList.Add(zjh & "0" & curZh(j))
                        End If
                    End If
                Else
                    If j = 0 Then
                        arrList.Add(zjh & "1" & curZh(0))
                    Else
                        arrList.Add(zjh & "0" & curZh(j))
                    End If
                End If
                ' zh counts tokens. For three four-character idioms it ends at 3 × 3 + 1 = 10, the
                ' size given to arrJlzl.
                zh = zh + 1
            Next j
            If I = sl - 1 Then
                curZh = curZh(curZh.Length - 1)
                arrList.Add(zjh & "1" & curZh)
                zh = zh + 1
            End If
        Next I
        ' zh is a Short, so the token count must stay under 32768.
        ReDim arrJlzl(zh - 1)
        arrList.CopyTo(arrJlzl)

        arrList.Clear()
        collFc.Clear()
        Return True
    End Function

    ''' <summary>
    ''' Builds a forward chain from strK through GetJlcl and stores it in CyjlStr as decoded idioms,
    ''' each followed by a comma. On failure it shows a message and leaves CyjlStr Nothing, which
    ''' SearchChAn checks before drawing.
    ''' </summary>
    Private Sub CyjlXx(ByVal strK As String, ByVal jlsd As String, ByVal txtboxValue As String)
        CyjlStr = Nothing
        Dim strBuilder As New System.Text.StringBuilder
        ' jlsd arrives as a String and is compared numerically; zero or a negative depth falls
        ' back to 5.
        If jlsd <= 0 Then jlsd = 5

        Dim arrFind As New ArrayList
        If GetJlcl(jlsd, strK, arrFind, txtboxValue) Then
            For I As Integer = 0 To arrFind.Count - 1
                strBuilder.Append(DcJmJmZf(arrFind(I), DcDm.解密, YSMM) & ",")
            Next
            CyjlStr = strBuilder.ToString
            strBuilder = Nothing
        Else
            ModSub.DrawInfor("搜索失败，请另选字！", True, "失败")
        End If
    End Sub
    ''' <summary>
    ''' Searches for a chain of jlsd idioms leading away from strK, then one more idiom that ends in
    ''' strK, and stores the decoded idioms, each followed by a comma, in CyjlStr. Partial chains
    ''' are kept as concatenated stored idiom strings and grow by one idiom per level, breadth
    ''' first. collZjz keeps only the first chain that reaches each ending character, so each level
    ''' holds at most one chain per character. After the last level, a randomly chosen chain whose
    ''' last character starts one of the idioms in collTmp closes the loop.
    ''' </summary>
    Private Sub CyjlHx(ByVal strK As String, ByVal jlsd As Short)
        CyjlStr = Nothing
        ' Depths of 2 or less become 5 and depths above 10 become 10, so 3 stays 3 and 15 becomes
        ' 10.
        If jlsd <= 2 Then jlsd = 5
        If jlsd > 10 Then jlsd = 10
        Dim I, J, CurIndex, CurIndex0, sl, sl0, Idx, Idx0 As Integer
        Dim fctf0 As Boolean
        Dim curZh0, curYM0, curYM, curYY0, Zjz As String
        Dim BcfCollect, collZjz, collTmp, collCurr As Collection
        Dim sl1 As Short
        Dim collDj As Collection
        ' Bcfsz is rebuilt only when empty. GetBcfCysz also sorts Szcy and fills SzcySz, which the
        ' search below reads.
        If Bcfsz.Count = 0 Then
            Dim collBcf As New Collection
            fctf0 = GetBcfCysz(collBcf, True)
        End If

        BcfCollect = New Collection
        BcfCollect.Add(strK, strK)
        collZjz = New Collection
        collTmp = New Collection
        collCurr = New Collection
        For I = 0 To UBound(Szcy)
            curYY0 = Szcy(I)
            curYM = Mid(curYY0, 4, 1)
            curZh0 = Mid(curYY0, 1, 1)
            ' collTmp gathers the candidate closing idioms: those whose fourth character is strK
            ' and whose first character is a link character, one per first character, keyed by
            ' that character.
            If curYM = strK AndAlso Bcfsz.Contains(curZh0) = True AndAlso collTmp.Contains(curZh0) = False Then
                collTmp.Add(curYY0, curZh0)
            End If
        Next I
        For I = 1 To jlsd
            collCurr.Clear()
            collZjz.Clear()
            sl0 = BcfCollect.Count
            For J = 1 To sl0
                curZh0 = BcfCollect(J)
                curYM0 = Microsoft.VisualBasic.Right(curZh0, 1)
                ' At the first level the chain is just strK, one character long. curZh0 is cleared
                ' so the bare character is not prepended to the idioms that follow.
                If curZh0.Length = 1 Then curZh0 = Nothing
                ' Szcy is sorted, so idioms with the same first character sit together and IndexOf
                ' returns the first of that run.
                CurIndex = Array.IndexOf(SzcySz, curYM0)
                If CurIndex < 0 Then Continue For '没有以它开头的成语
                ' The scan covers at most 301 entries from the start of the run and stops earlier
                ' at the first idiom with a different first character.
                CurIndex0 = CurIndex + 300
                If CurIndex0 > SzcySz.Length - 1 Then CurIndex0 = SzcySz.Length - 1
                For Idx = CurIndex To CurIndex0
                    curYY0 = Szcy(Idx)
                    If Mid(curYY0, 1, 1) <> curYM0 Then Exit For
                    curYM = Mid(curYY0, 4, 1)
                    ' An idiom extends the chain only if its last character can itself start and
                    ' end idioms. Only the first chain at this level to reach that character is
                    ' kept.
                    If Bcfsz.Contains(curYM) = True AndAlso collZjz.Contains(curYM) = False Then
                        collZjz.Add(curZh0 & curYY0, curYM)
                        collCurr.Add(curZh0 & curYY0)
                    End If
                Next Idx
            Next J
            ' The chains found at this level become the starting set of the next. If none were
            ' found, later levels run empty and collZjz ends empty.
            BcfCollect.Clear()
            sl1 = collCurr.Count
            For Idx0 = 1 To sl1
                BcfCollect.Add(collCurr(Idx0))
            Next Idx0
        Next I
        fctf0 = False
        sl = collZjz.Count
        Randomize()
        collDj = New Collection
        Zjz = Nothing
        ' Indexes 1 to sl are drawn at random without repeats, with a redraw whenever collDj
        ' already holds the index, until a chain closes or all sl have been tried. With sl = 0 the
        ' loop does not run and the failure message is shown.
        For I = 1 To sl
100:        idx = Int(Rnd() * sl + 1)
            If collDj.Contains(idx) = True Then GoTo 100
            collDj.Add(idx, idx)
            curYM = Microsoft.VisualBasic.Right(collZjz(idx), 1)
            For j = 1 To collTmp.Count
                curYY0 = collTmp(j)
                If curYM = Mid(curYY0, 1, 1) Then
                    fctf0 = True
                    Zjz = collZjz(idx) & curYY0
                    Exit For
                End If
            Next j
            If fctf0 = True Then Exit For
        Next I
        If fctf0 = True Then
            CyjlStr = Nothing
            ' Each stored idiom occupies four characters, so a chain of 4 idioms is 16 characters
            ' long and gives zSan = 4 pieces to decode.
            Dim zSan As Integer = Zjz.Length / 4
            For I = 1 To zSan
                curYY0 = Mid(Zjz, (I - 1) * 4 + 1, 4)
                curYY0 = DcJmJmZf(curYY0, DcDm.解密, YSMM)
                CyjlStr = CyjlStr & curYY0 & ","
            Next I
        Else
            ModSub.DrawInfor("请另选字或增大接龙深度！", True, "失败")
        End If
        ' Clearing Bcfsz makes the next chain search call GetBcfCysz again.
        Bcfsz.Clear()
        collTmp.Clear()
        collDj.Clear()
    End Sub

    ''' <summary>
    ''' Builds a closed ring of five distinct idioms. A random link character starts it, four levels
    ''' of the same breadth-first growth as CyjlHx extend it, and a final idiom from ysTmp leads
    ''' back to the start. Every dead end, and every pass that finds no closing idiom, jumps back to
    ''' label 100 and starts over from a new random character, so the search ends only once a ring
    ''' is found. The decoded idioms are concatenated without separators into CyjlStr, which is also
    ''' the return value.
    ''' </summary>
    Function CyjlHx2() As String
        Const depth As Short = 4

        Dim I, J, CurIndex, CurIndex0, sl, sl0, Idx, Idx0 As Integer
        Dim fctf0 As Boolean
        Dim curZh0, curYM0, CurR, curYM, curYY0 As String

        Dim BcfCollect, collZjz, ysCollect, ysTmp, Collect As Collection
        Dim sl1 As Short
        If Bcfsz.Count = 0 Then
            Dim collBcf As New Collection
            fctf0 = GetBcfCysz(collBcf, True)
            If fctf0 = False Then Return False
        End If
100:

        Randomize()
        ' Assigning the Double to an Integer rounds to the nearest whole number, so idx runs from
        ' 1 to Bcfsz.Count. With 200 characters and Rnd at 0.5, 0.5 × 199 + 1 = 100.5, which
        ' rounds to 100.
        idx = (Rnd() * (Bcfsz.Count - 1)) + 1
        CurR = Bcfsz(idx)
        BcfCollect = New Collection
        BcfCollect.Add(CurR, CurR)
        collZjz = New Collection
        ysCollect = New Collection
        ysTmp = New Collection

        ' ysTmp holds the closing candidates: idioms ending in CurR whose first character is a
        ' link character, one per first character.
        For I = 0 To UBound(Szcy)
            curYY0 = Szcy(I)
            curYM = Mid(curYY0, 4, 1)
            curZh0 = Mid(curYY0, 1, 1)
            If curYM = CurR AndAlso Bcfsz.Contains(curZh0) = True AndAlso ysTmp.Contains(curZh0) = False Then
                ysTmp.Add(curYY0, curZh0)
            End If
        Next I

        For I = 1 To depth
            ysCollect.Clear()
            collZjz.Clear()
            sl0 = BcfCollect.Count
            For J = 1 To sl0
                curZh0 = BcfCollect(J)
                curYM0 = Microsoft.VisualBasic.Right(curZh0, 1)
                ' The first level starts from the bare character CurR. Clearing curZh0 keeps it
                ' out of the chain string, and the InStr test below then sees Nothing and returns
                ' 0.
                If curZh0.Length = 1 Then curZh0 = Nothing
                CurIndex = Array.IndexOf(SzcySz, curYM0)
                ' A character with no idiom starting with it sends control back to pick a new
                ' random start. The function gets past this search only once a ring is found.
                If CurIndex = -1 Then GoTo 100
                CurIndex0 = CurIndex + 300
                If CurIndex0 > SzcySz.Length - 1 Then CurIndex0 = SzcySz.Length - 1
                For Idx = CurIndex To CurIndex0
                    curYY0 = Szcy(Idx)
                    If Mid(curYY0, 1, 1) <> curYM0 Then Exit For
                    curYM = Mid(curYY0, 4, 1)
                    If Bcfsz.Contains(curYM) = True AndAlso collZjz.Contains(curYM) = False AndAlso InStr(curZh0, curYY0) = 0 Then '环中的成语各不相同
                        collZjz.Add(curZh0 & curYY0, curYM)
                        ysCollect.Add(curZh0 & curYY0)
                    End If
                Next Idx
            Next J
            BcfCollect.Clear()
            sl1 = ysCollect.Count
            For Idx0 = 1 To sl1
                BcfCollect.Add(ysCollect(Idx0))
            Next Idx0
        Next I
        fctf0 = False
        sl = collZjz.Count
        Randomize()
        Collect = New Collection
        Dim Ysz As String = Nothing
        Dim Idx1 As Integer
        ' Idx1 is drawn from 1 to sl by rounding, and Collect holds the indexes already tried. The
        ' closing idiom must not already appear in the chain. With sl = 0 the loop is skipped and
        ' control returns to label 100.
        For I = 1 To sl
1:          Idx1 = Rnd() * (sl - 1) + 1
            If Collect.Contains(Idx1) = True Then GoTo 1
            Collect.Add(Idx1, Idx1)
            curYM = Microsoft.VisualBasic.Right(collZjz(Idx1), 1)
            For J = 1 To ysTmp.Count
                curYY0 = ysTmp(J)
                If curYM = Mid(curYY0, 1, 1) AndAlso InStr(collZjz(Idx1), curYY0) = 0 Then
                    fctf0 = True
                    Ysz = collZjz(Idx1) & curYY0
                    Exit For
                End If
            Next J
            If fctf0 = True Then Exit For
        Next I
        If fctf0 = True Then
            CyjlStr = Nothing
            ' Five four-character idioms make 20 characters, so zSan is 5.
            Dim zSan As Integer = Ysz.Length / 4
            For I = 1 To zSan
                curYY0 = Mid(Ysz, (I - 1) * 4 + 1, 4)
                curYY0 = DcJmJmZf(curYY0, DcDm.解密, YSMM)
                CyjlStr = CyjlStr & curYY0
            Next I
        Else
            GoTo 100
        End If
        Bcfsz.Clear()
        ysTmp.Clear()
        Collect.Clear()
        Return CyjlStr
    End Function

    ''' <summary>
    ''' Builds a forward chain into arrFind: a random idiom starting with strK, then up to jlsd
    ''' more, each starting with the previous idiom's fourth character. At each step it draws random
    ''' idioms from the run that starts with the needed character, preferring one whose last
    ''' character is in Bcfsz so the chain can continue. It returns False with a message when strK
    ''' or a link character starts no idiom, or when GetBcfCysz fails. Otherwise it returns True,
    ''' even if the chain stopped early.
    ''' </summary>
    Private Function GetJlcl(ByVal jlsd As Short, ByVal strK As String, ByRef arrFind As ArrayList, ByVal txtboxValue As String) As Boolean
        Dim ysm As String
        Dim fctf0 As Boolean
        Dim curZh0 As String = Nothing
        Randomize()
        Dim curYY, curZszy As Short
        Dim curziIndex0, Idx1, curziIndex As Integer
        Dim ysz As Integer

        '**********************************
        ysz = Array.IndexOf(SzcySz, strK)
        ' ysz is the index of the first idiom starting with strK in the sorted Szcy, or -1 when
        ' none does.
        If ysz = -1 Then
            ModSub.DrawInfor("没有找到，请另选字！", False, "失败")
            Return False
        End If
        If Bcfsz.Count = 0 Then
            Dim collBcf As New Collection
            fctf0 = GetBcfCysz(collBcf, True)
            If fctf0 = False Then
                ModSub.DrawInfor("没有找到，请另选字！", False, "失败")
                Return False
            End If
        End If
        curziIndex0 = ysz + 300
        If curziIndex0 > SzcySz.Length - 1 Then curziIndex0 = SzcySz.Length - 1
        ' curYY counts the idioms starting with strK, capped at 301 by the window; with seven such
        ' idioms it ends at 7.
        For Idx1 = ysz To curziIndex0
            If strK <> SzcySz(Idx1) Then Exit For
            curYY = curYY + 1
        Next Idx1
        '*************************
        For Idx1 = 1 To curYY
            ' ysz + Int(Rnd() * curYY) lands inside the run; for ysz = 1200 and curYY = 7 it is
            ' 1200 to 1206. Up to curYY draws are made, and if none ends in a link character the
            ' last draw is kept.
            curZszy = ysz + Int(Rnd() * curYY)
            curZh0 = Szcy(curZszy)
            ysm = Mid(curZh0, 4, 1)
            If Bcfsz.Contains(ysm) = True Then
                Exit For
            End If
        Next Idx1
        arrFind.Add(curZh0)
        ' The second character of txtboxValue, lowercased, only chooses which failure message to
        ' show.
        Dim jlFs As String = LCase(Mid(txtboxValue, 2, 1))
        For Idx1 = 1 To jlsd
            fctf0 = False
            ' The fourth character of the last idiom is the character the next idiom must start
            ' with.
            ysm = Mid(curZh0, 4, 1)
            ysz = Array.IndexOf(SzcySz, ysm)
            If ysz = -1 Then
                If jlFs = "h" Then
                    DrawInfor("请另选字或增大接龙深度！", False, "失败")
                Else
                    DrawInfor("没有找到，请另选字！", False, "失败")
                End If
                Return False
            End If
            curziIndex = ysz + 300
            ' curYY is reset before counting the new run, unlike the first count, which relies on
            ' the Short starting at zero.
            curYY = 0
            If curziIndex > SzcySz.Length - 1 Then curziIndex = SzcySz.Length - 1
            For Idx2 As Integer = ysz To curziIndex
                If SzcySz(Idx2) <> ysm Then Exit For
                curYY = curYY + 1
            Next
            ' Up to curYY × 3 + 1 random draws look for an idiom whose last character is a link
            ' character; a run of 4 idioms gets 13 tries.
            For Idx3 As Integer = 0 To curYY * 3
                curZszy = ysz + Int(Rnd() * curYY)
                curZh0 = Szcy(curZszy)
                ysm = Mid(curZh0, 4, 1)
                If Bcfsz.Contains(ysm) = True Then
                    fctf0 = True
                    Exit For
                End If
            Next Idx3
            ' The last drawn idiom is added even when no draw succeeded, unless it is already in
            ' the chain, and the loop then stops.
            If arrFind.Contains(curZh0) = False Then arrFind.Add(curZh0)
            If fctf0 = False Then Exit For
        Next Idx1
        Return True
    End Function

    ''' <summary>
    ''' Prepares the shared lookup data from Szcy, returning False when Szcy is missing or has fewer
    ''' than 100 entries. It sorts Szcy in place and builds SzcySz, which holds the first character
    ''' of each entry at the same index. It also builds Bcfsz, the characters that occur both as a
    ''' first and as a fourth character. collBcf receives every distinct first character and, when
    ''' checkSl is True, is then replaced by Bcfsz itself.
    ''' </summary>
    Friend Function GetBcfCysz(ByRef collBcf As Collection, ByVal checkSl As Boolean) As Boolean
        If Szcy Is Nothing OrElse Szcy.Length < 100 Then
            Return False
        End If
        ' Sorting puts idioms with the same first character next to each other, which the run
        ' scans in the chain searches depend on; it also reorders Szcy for every later reader.
        Array.Sort(Szcy)
        Dim ySbz As String
        Dim ysmu As String
        Dim ysbcf As Collection
        ysbcf = New Collection
        ' Bcfsz gets each distinct first character once. The For Each loop below then keeps only those
        ' that also occur as a fourth character: characters where a chain can both arrive and
        ' leave.
        Bcfsz = New Collection
        ' SzcySz has the same bounds as Szcy, so Array.IndexOf on it gives the Szcy index of the
        ' first idiom with that first character.
        SzcySz = New String(UBound(Szcy)) {}
        For I As Integer = 0 To UBound(Szcy)
            ySbz = Mid(Szcy(I), 1, 1)
            ysmu = Mid(Szcy(I), 4, 1)
            SzcySz(I) = ySbz
            If Bcfsz.Contains(ySbz) = False Then
                Bcfsz.Add(ySbz, ySbz)
                collBcf.Add(ySbz, ySbz)
            End If
            ' ysbcf collects each distinct fourth character and is used only to filter Bcfsz
            ' below.
            If ysbcf.Contains(ysmu) = False Then
                ysbcf.Add(ysmu, ysmu)
            End If
        Next I

        For Each temp As Object In Bcfsz
            If ysbcf.Contains(temp) = False Then
                Bcfsz.Remove(temp)
            End If
        Next


        ' collBcf is ByRef, so the caller's variable now refers to the same Collection as Bcfsz,
        ' and a later Clear on one shows in the other.
        If checkSl = True Then collBcf = Bcfsz
        ysbcf.Clear()
        Return True
    End Function

    ''' <summary>
    ''' Builds a sixteen-tile puzzle in WordInfor from four idioms, each sharing one character at
    ''' the same column zwsl with a randomly chosen entry ysmz. Each tile carries its character, its
    ''' original position and a colour string, and column 4 joins the rest of the entry with the
    ''' decoded idiom. The rows are then shuffled. Word.cm becomes the four marked characters in
    ''' their original order, and fy0 keeps the column used.
    ''' </summary>
    Friend Sub GetCymf()
        ' Rows 0 to 15 hold the tiles; row 16 is zeroed at the end.
        ReDim WordInfor(16, 4)
        Dim ysmufsz As String = ""    '所以要生成16个不同的字
        Randomize()
        If Szcy Is Nothing Then
            ModSub.DrawInfor("意外中止！", False, "失败")
            Return
        End If
        Dim ysmz As String
        Dim i, zNum, jj As Integer
        Dim Sl As Integer = Szcy.Length - 1
        ' Seven colour strings, each an RGB triple of values from 0 to 255.
        Dim yMTone() As String = New String() {"255,0,0", "0,255,0", "61,114,235", "255,255,0", "0,255,255", "255,0,255", "19,180,177"}
        Dim singzs() As String = New String(4) {}
        Dim singzs0 As String = Nothing
        Dim Collect0 As ArrayList
        Dim ysm0 As String
        Dim ysm As String
        Dim zwsl As Integer
        ' Five distinct colours are drawn from the seven. A digit already in singzs0 means that
        ' colour is taken, which works because indexes 0 to 6 are single digits. singzs(0) to
        ' singzs(3) colour the four idioms and singzs(4) marks the shared characters.
        Do
            zNum = Int(Rnd() * yMTone.Length)
            If InStr(singzs0, zNum.ToString) <= 0 Then  '        不允许相同，
                singzs0 = singzs0 & zNum.ToString
                singzs(i) = yMTone(zNum)
                i = i + 1
                If i > 4 Then Exit Do
            End If
        Loop

100:    Collect0 = New ArrayList
        ' Each attempt picks a random entry and a column from 1 to 4, then looks for four idioms.
        ' If fewer than four are found, the attempt is discarded and another is made, with no
        ' limit on attempts.
        Do
            ' Sl is Length - 1, so zNum runs from 0 to Length - 2.
            zNum = Int(Rnd() * Sl)
            ysmz = Mid(Szcy(zNum), 1, 4)  '首先生成一个四个字的字符串
            zwsl = Int(Rnd() * 4 + 1)
            For jj = 0 To 3    '按每个字，开始生成
                For i = 0 To UBound(Szcy)
                    ysm0 = Mid(Szcy(i), 1, 4)
                    ysm = Mid(Szcy(i), 5)
                    ' For each character of ysmz, takes the first idiom that has it at column
                    ' zwsl, is not yet used, repeats no character and shares none with the idioms
                    ' already taken, so all 16 tiles differ.
                    If Mid(ysm0, zwsl, 1) = ysmz(jj) Then
                        If Collect0.IndexOf(ysm0 & ysm) = -1 Then
                            Dim prevChecks() As Char = ysm0.ToCharArray
                            If ysmufsz.IndexOfAny(prevChecks) = -1 AndAlso prevChecks.Distinct().Count() = 4 Then
                                ysmufsz = ysmufsz & ysm0
                                Collect0.Add(ysm0 & ysm)
                                Exit For
                            End If
                        End If
                    End If
                Next i
            Next jj
            ' At most one idiom is added per character of ysmz, so reaching four means every
            ' character matched.
            If Collect0.Count >= 4 Then
                fy0 = zwsl
                Exit Do
            Else
                Collect0.Clear()
                ysmufsz = ""
            End If
        Loop

        jj = 0
        ' Each chosen idiom's decoded text is split into four tiles, numbered jj = 0 to 15 across
        ' the four idioms.
        For i = 0 To 3
1:          ysm = Mid(Collect0(i), 1, 4)
            ysm = DcJmJmZf(ysm, DcDm.解密, YSMM)
            Dim prevChecks1() As Char = ysm.ToCharArray
            For xy As Integer = 0 To 3
                WordInfor(jj, 0) = prevChecks1(xy)
                WordInfor(jj, 1) = jj
                ' The tile at column zwsl gets the marker colour and the others get their idiom's
                ' colour, jj \ 4, so tile 9 belongs to idiom 2.
                If xy = zwsl - 1 Then
                    WordInfor(jj, 2) = singzs(4)
                Else
                    WordInfor(jj, 2) = singzs(jj \ 4)
                End If
                WordInfor(jj, 4) = Mid(Collect0(i), 5) & ysm
                jj = jj + 1
2:
            Next
            If jj >= 15 Then Exit For
        Next i
        Dim Collect1 As New Collection
        Dim ysx(15, 3) As String
        Dim Idx As Integer
        i = 0
        ' Draws indexes 0 to 15 at random without repeats, so ysx receives the sixteen tiles in
        ' shuffled order; Collect1 is keyed by the index strings.
        Do
            zNum = Int(Rnd() * 16)
            If Collect1.Contains(zNum.ToString) = False Then
                Collect1.Add(zNum, zNum.ToString)
                ysx(i, 0) = WordInfor(zNum, 0)
                ysx(i, 1) = WordInfor(zNum, 1)
                ysx(i, 2) = WordInfor(zNum, 2)
                ysx(i, 3) = WordInfor(zNum, 4)
                i = i + 1
                If i > 15 Then Exit Do
            End If
        Loop

        ' Columns 0 to 2 are copied back, so column 1 now holds each tile's position before the
        ' shuffle.
        For Idx = 0 To 15
            WordInfor(Idx, 0) = ysx(Idx, 0)
            WordInfor(Idx, 1) = ysx(Idx, 1)
            WordInfor(Idx, 2) = ysx(Idx, 2)
        Next Idx

        jj = 0
        Dim idx1(3) As Integer
        Dim frOrder1(3) As String
        ' Exactly four tiles carry singzs(4), one per idiom, and all lie in rows 0 to 15. The loop
        ' therefore stops there, although WordInfor.Length counts all 85 elements.
        For i = 0 To WordInfor.Length - 1
            ysm = WordInfor(i, 2)
            If ysm = singzs(singzs.Length - 1) Then
                idx1(jj) = WordInfor(i, 1)
                frOrder1(jj) = WordInfor(i, 0)
                jj = jj + 1
            End If
            If jj >= 4 Then Exit For
        Next i
        ' Sorting the characters by their pre-shuffle positions puts them back in idiom order, so
        ' Word.cm lists the shared characters of idioms 0 to 3.
        Array.Sort(idx1, frOrder1)
        Word.cm = ""
        For i = 0 To frOrder1.Length - 1
            Word.cm = Word.cm & frOrder1(i)
        Next i
        idx1 = Nothing
        frOrder1 = Nothing
        Collect1.Clear()
        Collect0.Clear()
        WordInfor(16, 0) = 0
        WordInfor(16, 1) = 0
        WordInfor(16, 2) = 0
        WordInfor(16, 3) = 0
        singzs = Nothing
        yMTone = Nothing
        ysx = Nothing
    End Sub
    ''' <summary>
    ''' Loads four-character entries without a fullwidth comma into Szcy, prepares the link data and
    ''' takes a ring from CyjlHx2. Word.cm gets the ring's first idiom. FormNet.jlMj gets fifteen
    ''' characters in shuffled order, each with its position in the ring and a 0 in column 2.
    ''' Returns False only when GetBcfCysz fails.
    ''' </summary>
    Public Function GetXwxsC(ByVal str As String) As Boolean
        Dim strTable As String = "hzck"
        Dim strData As String = DirPath & "data\" & strTable & ".mdb"
        Dim strComma As String = "，"
        Dim strSql As String = "select CM from " & strTable & " where ( instr(CM,'" & strComma & "' ) = 0 and len(CM)=4 )"
        GetArrData(Szcy, strData, strTable, strSql, str)
        Dim collBcf As New Collection
        If GetBcfCysz(collBcf, True) = False Then Return False

        Dim jlkk As String = CyjlHx2()
        Word.cm = Mid(jlkk, 1, 4)
        Dim ip As Integer = 0
        Dim index(14) As Short, OrNum(14) As String
        Dim lin As Integer
        Randomize()
        CyjlStr = ""
        ' A five-idiom ring has 20 characters. Skipping every fourth drops positions 4, 8, 12, 16
        ' and 20, each the last character of an idiom and so the first character of the next. That
        ' leaves exactly the 15 slots of OrNum, and each kept character is tagged with its slot
        ' number ip.
        For I As Integer = 1 To jlkk.Length
            If I Mod 4 <> 0 Then
                OrNum(ip) = Mid(jlkk, I, 1) & ip.ToString
                CyjlStr = CyjlStr & Mid(jlkk, I, 1)
                ' CInt rounds, so the random sort keys run from 1 to 1001; sorting OrNum by them
                ' shuffles the characters.
                index(ip) = CInt(Rnd() * 1000) + 1
                ip = ip + 1
            End If
        Next
        Array.Sort(index, OrNum)

        For lin = 0 To 14
            FormNet.jlMj(lin, 0) = Mid(OrNum(lin), 1, 1)
            ' Mid from position 2 returns the slot number, so an entry ending in 12 yields 12.
            FormNet.jlMj(lin, 1) = Mid(OrNum(lin), 2)
            FormNet.jlMj(lin, 2) = 0
        Next
        index = Nothing
        OrNum = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Finds entries containing any character of GjcLb, in the table picked by ykxk, and lists them
    ''' through WriteChToTree. The characters are encoded first, then queried four at a time with
    ''' OR-ed InStr tests. Each row's eleven columns are gathered into collResult, so a row that
    ''' matches characters from two batches is gathered twice. recordCount returns the total number
    ''' of gathered rows.
    ''' </summary>
    Friend Sub QwchCl(ByVal GjcLb As String, ByVal ykxk As String, ByRef recordCount As Integer)
        MeNet.Cursor = New System.Windows.Forms.Cursor(DhGb)
        Dim tableName As String = "hzck"
        If ykxk = "原库" Then
            tableName = "hzck"
        Else
            tableName = "cxjg"
        End If
        Dim strData As String = DirPath & "data\hzck.mdb"
        Dim strCh As String = DcJmJmZf(GjcLb, DcDm.加密, YSMM)
        Dim len As Short = strCh.Length - 1  '' 0开始
        Dim strSql As String = Nothing
        Dim collResult As New ArrayList
        For i As Integer = 0 To len

            ' Moving i forward by 3, plus the loop's own step, reaches the next batch. Ten
            ' characters, indexes 0 to 9, give batches 0-3, 4-7 and 8-9.
            If i + 3 <= len Then
                strSql = "select * from " & tableName & " where (instr(CM,'" & strCh(i) & "') > 0 or instr(CM,'" & strCh(i + 1) & "') > 0 Or instr(CM,'" & strCh(i + 2) & "') > 0  or instr(CM,'" & strCh(i + 3) & "') > 0  )"
                i = i + 3
            ElseIf i + 2 <= len Then
                strSql = "select * from " & tableName & " where (instr(CM,'" & strCh(i) & "') > 0 Or instr(CM,'" & strCh(i + 1) & "') > 0 Or instr(CM,'" & strCh(i + 2) & "') > 0  )"
                i = i + 2
            ElseIf i + 1 <= len Then
                strSql = "select * from " & tableName & " where (instr(CM,'" & strCh(i) & "') > 0 Or instr(CM,'" & strCh(i + 1) & "') > 0   )"
                i = i + 1
            Else
                strSql = "select * from " & tableName & " where (instr(CM,'" & strCh(i) & "') > 0)"
            End If

            If ModSub.DataSeek(strData, tableName, strSql) = True Then
                ' recordCount holds only this batch's count here and is replaced by the total
                ' after the loop.
                recordCount = MdbTable.Rows.Count
                If recordCount > 0 Then
                    For j As Integer = 0 To recordCount - 1
                        MdbRow = MdbTable.Rows(j)
                        ' Eleven columns are joined with commas and split back below, so a field
                        ' holding an ASCII comma would shift the columns after it.
                        collResult.Add(MdbRow(0) & "," & MdbRow(1) & "," & MdbRow(2) & "," & MdbRow(3) & "," & MdbRow(4) & "," & MdbRow(5) & "," & MdbRow(6) & "," & MdbRow(7) & "," & MdbRow(8) & "," & MdbRow(9) & "," & MdbRow(10))
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            End If
        Next
        recordCount = collResult.Count
        ' WordInfor is resized to one row per gathered result, with eleven columns.
        ReDim WordInfor(recordCount - 1, 10)

        Dim str() As String
        For i As Integer = 0 To recordCount - 1
            str = CStr(collResult(i)).Split(",")
            WordInfor(i, 0) = str(0)
            WordInfor(i, 1) = str(1)
            WordInfor(i, 2) = str(2)
            WordInfor(i, 3) = str(3)
            WordInfor(i, 4) = str(4)
            WordInfor(i, 5) = str(5)
            WordInfor(i, 6) = str(6)
            WordInfor(i, 7) = str(7)
            WordInfor(i, 8) = str(8)
            WordInfor(i, 9) = str(9)
            WordInfor(i, 10) = str(10)
        Next
        WriteChToTree(WordInfor)
        MeNet.Cursor = System.Windows.Forms.Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Builds a query from CxFs and cxKey against hzck, or against cxjg unless ykxk is 原库, and runs
    ''' it through GetSeekData. The 趣味 mode instead maps cxWay and cxKey to a character set, hands
    ''' it to QwchCl and returns. Modes that leave strSql empty run no query.
    ''' </summary>
    Friend Sub GetHyck(ByVal cxWay As String, ByVal cxKey As String, ByVal ykxk As String, ByVal selectNodeText As String)
        Dim strSql As String = Nothing
        Dim tableName As String = Nothing
        If ykxk = "原库" Then
            tableName = "hzck"
        Else
            tableName = "cxjg"
        End If
        Dim strData As String = DirPath & "data\hzck.mdb"
        Dim strComma As String = "，"
        Dim cmLen As Short
        Select Case CxFs
            Case "音码"
                cxKey = LCase(Trim(cxKey))
                strSql = "select * from " & tableName & " where (YM like '" & SqlText(cxKey) & "%')"

            Case "记录号"
                ' Pages hold 32 IDs, and Mx is the last page index. For recodNum 100, 100 Mod 32 =
                ' 4, so Mx = 3 and the last page starts after ID 96; for 96, Mx = 2.
                Dim count1 As Integer = 32
                Dim Mx As Integer
                If recodNum Mod count1 = 0 Then
                    Mx = recodNum \ count1 - 1
                Else
                    Mx = recodNum \ count1
                End If
                Select Case cxKey
                    Case "第一页"
                        strSql = "select * from " & tableName & " where (ID <= " & count1 & ")"
                        curPage = 0
                    Case "上一页"
                        ' Paging past either end leaves strSql Nothing, so no query runs and the
                        ' list stays as it is.
                        If curPage <= 0 Then Exit Select
                        curPage = curPage - 1
                        strSql = "select * from " & tableName & " where (ID > " & curPage * count1 & " and ID<=" & (curPage + 1) * count1 & ")"
                    Case "下一页"
                        If curPage >= Mx Then Exit Select
                        curPage = curPage + 1
                        strSql = "select * from " & tableName & " where (ID > " & curPage * count1 & " and ID<=" & (curPage + 1) * count1 & ")"
                    Case "最后页"
                        curPage = Mx
                        strSql = "select * from " & tableName & " where (ID > " & curPage * count1 & ")"
                End Select
            Case "字数"

                ' Val converts the key to a number. Lengths below 11 match exactly and 11 or more
                ' match longer entries, so 12 selects CM longer than 12.
                cmLen = Val(cxKey)
                If cmLen < 11 Then
                    strSql = "select * from " & tableName & " where (len(CM)= " & cmLen & " and instr(CM,'" & strComma & "' ) = 0 )"
                Else
                    strSql = "select * from " & tableName & " where (len(CM) > " & cmLen & " and instr(CM,'" & strComma & "' ) = 0 )"
                End If
            Case "句子"
                cmLen = Val(cxKey)
                ' The length test uses cmLen + 1, so key 8 selects sentences whose CM is nine
                ' characters long and contains the fullwidth comma.
                If cmLen < 15 Then
                    strSql = "select *  from " & tableName & " where (len(CM)= " & cmLen + 1 & " and instr(CM,'" & strComma & "' ) > 0 )"
                Else
                    strSql = "select *  from " & tableName & " where (len(CM)> " & cmLen + 1 & " and instr(CM,'" & strComma & "' ) > 0 )"
                End If
                '********************************************************************************
            Case "叠字" '**********
                Select Case cxKey
                    Case "AA"
                        ' Each pattern tests the CM length and which positions hold equal
                        ' characters. AABC also requires the last two to differ, ABCC requires the
                        ' first two to differ, and ABC requires neighbouring characters to differ.
                        strSql = "select * from " & tableName & " where ( len(CM)= 2  and mid(CM,1,1)= mid(CM,2 ,1) )"
                    Case "ABB"
                        strSql = "select * from " & tableName & " where ( len(CM)= 3  and mid(CM,2,1)= mid(CM,3 ,1) )"
                    Case "AAB"
                        strSql = "select * from " & tableName & " where ( len(CM)= 3  and mid(CM,1,1)= mid(CM,2 ,1) )"
                    Case "ABA"
                        strSql = "select * from " & tableName & " where ( len(CM)= 3  and mid(CM,1,1)= mid(CM,3 ,1) )"
                    Case "ABC"
                        strSql = "select * from " & tableName & " where ( len(CM)= 3  and mid(CM,3,1)<> mid(CM,2 ,1) and mid(CM,1,1)<> mid(CM,2 ,1) )"
                    Case "AABC"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1) and mid(CM,3,1)<> mid(CM,4 ,1) )"
                    Case "ABAC"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,3 ,1) )"
                    Case "ABCA"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,4 ,1) )"
                    Case "ABBC"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,3 ,1) )"
                    Case "ABCB"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,4 ,1) )"
                    Case "ABCC"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,3,1)= mid(CM,4 ,1)  and mid(CM,1,1)<> mid(CM,2 ,1) )"
                    Case "AABB"
                        strSql = "select * from " & tableName & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1)  and mid(CM,3,1) = mid(CM,4 ,1) )"
                End Select
            Case "结构"
                ' Matches JG against the first two characters of cxKey as a prefix.
                strSql = "select * from " & tableName & " where (JG like '" & SqlText(Mid(cxKey, 1, 2)) & "%')"
            Case "词性"
                ' The node text is stripped of backslashes and of the CxFs label, and its
                ' remaining length picks how much of CX must match. Lengths 2 and 3 match the
                ' first character, while 4 and 6 match that many. Other lengths build no query.
                selectNodeText = Replace(selectNodeText, "\", "")
                selectNodeText = Replace(selectNodeText, CxFs, "")
                Select Case selectNodeText.Length
                    Case 2
                        strSql = "select * from " & tableName & " where (mid(CX,1,1) = '" & Mid(selectNodeText, 1, 1) & "')"
                    Case 3
                        strSql = "select * from " & tableName & " where (mid(CX,1,1) = '" & Mid(selectNodeText, 1, 1) & "')"
                    Case 4
                        strSql = "select * from " & tableName & " where (mid(CX,1,4)=  '" & Mid(selectNodeText, 1, 4) & "')"
                    Case 6
                        strSql = "select * from " & tableName & " where (mid(CX,1,6)= '" & Mid(selectNodeText, 1, 6) & "')"
                End Select
            Case "分类"
                DrawInfor("还在建设中，敬请期待！", False, "嘎")
            Case "趣味"
                Dim GjcLb As String = Nothing
                Select Case cxWay
                    Case "动物类"
                        Select Case cxKey
                            Case "走兽类"
                                GjcLb = "马麝熊骆豹豺狗狐狼鼠兔猴兽骡驴牛猪羊鹿象猫耗狮犬虎蝙"
                            Case "飞禽类"
                                GjcLb = "鹰鹭莺鹬鸥鹦鹃鸦鹊燕麻鸟鹞鸡鸭凫鹅雁鸽乌鹤凤"
                            Case "昆虫类"
                                GjcLb = "蜂蚊蝇虫蚤蚕蝉螂蚁蛾蜻蝎"
                            Case "爬游类"
                                GjcLb = "鲸鱼鳅虾蟹龙蛇蜗蚌鳄龟蛙豚"
                        End Select
                    Case "植物类"
                        Select Case cxKey
                            Case "树木"
                                GjcLb = "树木板橘枳樱林荆桑槐椿萱材竹菩李松柳"
                            Case "花草"
                                GjcLb = "花草兰芙桂麦艾蕾苗蕙藕苞蕊萍菊菜"
                            Case "根叶果"
                                GjcLb = "叶根枝芒瓜蒂果杏种茎枣梨桃梅"
                        End Select
                    Case "数字类"
                        Select Case cxKey
                            Case "零无半少空倍多"
                                GjcLb = "零无半少空倍多"
                            Case "一单只孤独"
                                GjcLb = "一单只孤独"
                            Case "二两三四五"
                                GjcLb = "二两三四五"
                            Case "六七八九十"
                                GjcLb = "六七八九十"
                            Case "百千万亿多"
                                GjcLb = "百千万亿多"
                        End Select
                    Case "人体类"
                        Select Case cxKey
                            Case "头部"
                                GjcLb = "毛发额面项颈咽唇脸头喉牙舌嘴口首脑眉眼目耳鼻"
                            Case "四肢"
                                GjcLb = "肩臂手掌指腕肢腿脚膝足踵趾股"
                            Case "躯体"
                                GjcLb = "肤皮胸心血肉体肝胆肺肠肚胃脐腹背腰骨肌"
                        End Select
                End Select
                ' QwchCl reports the count through qkCount, which is shown in the text box; Exit
                ' Sub skips the shared query step.
                Dim qkCount As Integer
                QwchCl(GjcLb, ykxk, qkCount)
                MeNet.mnuTxtBox.Text = "查到的记录数：" & qkCount
                Exit Sub
        End Select

        ' VB compares Nothing as an empty string, so an empty strSql is skipped as well.
        If strSql <> Nothing Then
            MeNet.Cursor = New System.Windows.Forms.Cursor(DhGb)
            GetSeekData(strData, tableName, strSql)
            MeNet.Cursor = System.Windows.Forms.Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Runs strSql, fills WordInfor in the shape the current mode expects and shows the list with
    ''' WriteChToTree. English results from zhck take three columns, other English tables two, and
    ''' Chinese results from hzck or cxjg eleven. An hfck result lists IDs only, which are matched
    ''' against hzck to fill five columns per entry. When the query fails in English mode, it tries
    ''' to split the typed word into known parts instead.
    ''' </summary>
    Friend Sub GetSeekData(ByVal strData As String, ByVal tableName As String, ByVal strSql As String)
        Dim recodNum As Integer
        Dim cnJg As Boolean
        cnJg = ModSub.DataSeek(strData, tableName, strSql)
        If cnJg = True Then
            recodNum = MdbTable.Rows.Count
            If CxFs = "英语" Then
                If tableName = "zhck" Then
                    ReDim WordInfor(recodNum - 1, 2)
                    For I As Integer = 0 To recodNum - 1
                        MdbRow = MdbTable.Rows(I)
                        WordInfor(I, 0) = CStr(MdbRow(0))
                        ' A null second column becomes Nothing instead of being passed to CStr.
                        If IsDBNull(MdbRow(1)) = False Then
                            WordInfor(I, 1) = CStr(MdbRow(1))
                        Else
                            WordInfor(I, 1) = Nothing
                        End If
                        WordInfor(I, 2) = CStr(MdbRow(2))
                    Next I
                Else
                    ReDim WordInfor(recodNum - 1, 1)
                    For I As Integer = 0 To recodNum - 1
                        MdbRow = MdbTable.Rows(I)
                        WordInfor(I, 0) = CStr(MdbRow(0))
                        WordInfor(I, 1) = CStr(MdbRow(1))
                    Next I
                End If
                MdbTable.Dispose()
                MdbRow.Delete()
                '*********************************************
            Else
                ReDim WordInfor(recodNum - 1, 10)
                If tableName = "hzck" OrElse tableName = "cxjg" Then
                    Dim strCY As String
                    For j As Integer = 0 To recodNum - 1
                        MdbRow = MdbTable.Rows(j)
                        WordInfor(j, 0) = CStr(MdbRow(0))
                        WordInfor(j, 1) = CStr(MdbRow(1))
                        strCY = CStr(MdbRow(2))
                        WordInfor(j, 2) = strCY
                        WordInfor(j, 3) = MdbRow(3).ToString
                        WordInfor(j, 4) = MdbRow(4).ToString
                        WordInfor(j, 5) = MdbRow(5).ToString
                        WordInfor(j, 6) = MdbRow(6).ToString
                        WordInfor(j, 7) = MdbRow(7).ToString
                        WordInfor(j, 8) = MdbRow(8).ToString
                        WordInfor(j, 9) = MdbRow(9).ToString
                        WordInfor(j, 10) = MdbRow(10).ToString
                    Next

                    MdbTable.Dispose()
                    MdbRow.Delete()
                ElseIf tableName = "hfck" Then
                    ' ckid receives the matched IDs from the first column; sorting puts the
                    ' smallest first.
                    Dim ckid(recodNum - 1) As Integer
                    For j As Integer = 0 To recodNum - 1
                        MdbRow = MdbTable.Rows(j)
                        ckid(j) = MdbRow(0)
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()

                    Array.Sort(ckid)
                    tableName = "hzck"
                    strData = DirPath & "data\" & tableName & ".mdb"
                    strSql = "select * from " & tableName & " Order By ID ASC"
                    cnJg = ModSub.DataSeek(strData, tableName, strSql)
                    If cnJg = True Then
                        Dim recodNum2 As Integer = MdbTable.Rows.Count
                        Dim I1, I2 As Integer
                        Dim wIdx As Integer
                        ' The scan starts at row ckid(0) - 1, where the smallest matched ID sits
                        ' when hzck IDs run 1, 2, 3 in order. Each row is kept only if its ID is
                        ' in ckid. wIdx counts the rows written, and the loop stops once it
                        ' exceeds recodNum.
                        For I1 = ckid(0) - 1 To recodNum2 - 1
                            MdbRow = MdbTable.Rows(I1)
                            I2 = MdbRow(0)
                            If Array.IndexOf(ckid, I2) >= 0 Then
                                WordInfor(wIdx, 0) = I2
                                WordInfor(wIdx, 1) = MdbRow(1)
                                WordInfor(wIdx, 2) = MdbRow(2)
                                WordInfor(wIdx, 3) = MdbRow(3).ToString()
                                WordInfor(wIdx, 4) = MdbRow(4).ToString()
                                wIdx = wIdx + 1
                            End If
                            If wIdx > recodNum Then Exit For
                        Next
                        MdbTable.Dispose()
                        MdbRow.Delete()
                        ckid = Nothing
                    End If
                End If
            End If
            WriteChToTree(WordInfor)
        ElseIf CxFs = "英语" Then
            cnJg = False
            ' The typed word is looked up through getEngCy, then split: getFirstMaxWord gives a
            ' first part, sword0. When sword0 has five or more letters, it is split again, and a
            ' three-part result is kept only if the parts rejoin to the typed word. Otherwise, the
            ' text left after removing sword0 gives the second part. Word.cm joins the parts with
            ' +, and Word.py has the pieces appended, joined by backslashes.
            Dim WordInfor1 As String = Trim(MeNet.mnuTxtBox.Text)
            Word.cy = getEngCy(WordInfor1)
            Dim sword, sword0, sword1, syb1, WordInfor0 As String
            WordInfor0 = getFirstMaxWord(WordInfor1, False)
            If WordInfor0 <> Nothing Then
                ' getFirstMaxWord results are read as part|rest and split at the first bar, so
                ' abc|xyz gives abc and xyz.
                sword0 = Mid(WordInfor0, 1, InStr(WordInfor0, "|") - 1)
                sword = Mid(WordInfor0, InStr(WordInfor0, "|") + 1)
                WordInfor0 = WordInfor1.Replace(sword0, "")
                If sword0.Length >= 5 Then
                    WordInfor0 = getFirstMaxWord(sword0, False)
                    If WordInfor0 <> Nothing Then
                        sword1 = Mid(WordInfor0, 1, InStr(WordInfor0, "|") - 1)
                        syb1 = Mid(WordInfor0, InStr(WordInfor0, "|") + 1)
                        WordInfor0 = sword0.Replace(sword1, "")
                        WordInfor0 = getFirstMaxWord(WordInfor0, True)
                        If WordInfor0 <> Nothing Then
                            Dim sword2 As String
                            sword2 = Mid(WordInfor0, 1, InStr(WordInfor0, "|") - 1)
                            Dim syb2 As String = Mid(WordInfor0, InStr(WordInfor0, "|") + 1)
                            WordInfor0 = WordInfor1.Replace(sword0, "")
                            WordInfor0 = getFirstMaxWord(WordInfor0, True)
                            If WordInfor0 <> Nothing Then
                                Dim sword3 As String
                                sword3 = Mid(WordInfor0, 1, InStr(WordInfor0, "|") - 1)
                                Dim syb3 As String = Mid(WordInfor0, InStr(WordInfor0, "|") + 1)
                                '**********************************
                                If sword1 & sword2 & sword3 = WordInfor1 Then
                                    Word.cm = sword1 & "+" & sword2 & "+" & sword3
                                    Word.py &= sword0 & "\" & sword & "\" & syb1 & "\" & syb2 & "\" & syb3
                                End If
                            End If
                        End If
                    End If
                Else
                    WordInfor0 = getFirstMaxWord(WordInfor0, True)
                    If WordInfor0 <> Nothing Then
                        sword1 = Mid(WordInfor0, 1, InStr(WordInfor0, "|") - 1)
                        syb1 = Mid(WordInfor0, InStr(WordInfor0, "|") + 1)
                        Word.cm = sword0 & "+" & sword1
                        Word.py &= sword & "\" & syb1
                        cnJg = True
                    End If
                End If

            End If
            If cnJg = True Then
                Dim arecm() As String = Word.cm.Split("+")
            End If
        Else
            ModSub.DrawInfor("查询失败！", False, "失败")
        End If

        ' recodNum is the local count, still 0 when the query failed, so the count is shown only
        ' for a successful query that returned rows. Sixty or fewer rows disable mnuGxjg.
        If recodNum > 0 Then
            MeNet.mnuTxtBox.Text = "查到的记录数：" & recodNum
            If recodNum <= 60 Then
                MeNet.mnuGxjg.Enabled = False
            End If
        End If
        If CxFs <> "英语" Then MeNet.mnuTCBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds a single-key query for the current mode and runs it through GetSeekData. 成语接龙 instead
    ''' runs a chain search and draws it, and the 英语 mode picks its database and table from
    ''' FormNet.treePath.
    ''' </summary>
    Friend Sub SearchChAn(ByVal strKey As String, ByVal tcboxValue As String, ByVal nodetxt As String, ByVal txtBoxValue As String)
        Dim tableName As String = "hzck"
        Dim strSql As String = Nothing
        If tcboxValue = "原库" Then
            tableName = "hzck"
        Else
            tableName = "cxjg"
        End If
        Dim strData As String = DirPath & "data\hzck.mdb"
        Select Case CxFs
            Case "音码"

                Dim keyId As Integer
                ' A key with a positive numeric value is treated as a record ID. Anything else is
                ' matched as a lowercase YM prefix of up to four characters.
                keyId = Val(strKey)
                If keyId > 0 Then
                    strSql = "select * from " & tableName & " where (ID = " & Val(strKey) & ")"
                    Exit Select  '**********
                End If
                If Len(strKey) > 4 Then strKey = Mid(strKey, 1, 4)
                strKey = LCase(strKey)
                strSql = "select * from " & tableName & " where (YM like '" & SqlText(strKey) & "%')"
            Case "记录号"
                strSql = "select * from " & tableName & " where (ID = " & Val(strKey) & ")"
            Case "词目"

                Dim kwz As Single
                ' kwMat pairs each position label with a code: a single digit is one column, 0 the
                ' last character, -1 any position, two digits two columns, and 1234 a prefix. A
                ' label not in the table leaves kwz at 0, which searches the last character.
                Dim kwMat(,) As String = {{"任意个字", "1234"}, _
                                          {"第一个字", "1"}, _
                                          {"第二个字", "2"}, _
                                          {"第三个字", "3"}, _
                                          {"第四个字", "4"}, _
                                          {"最后一字", "0"}, _
                                          {"包含某字", "-1"}, _
                                          {"第一二字", "12"}, _
                                          {"第一三字", "13"}, _
                                          {"第一四字", "14"}, _
                                          {"第二三字", "23"}, _
                                          {"第二四字", "24"}, _
                                          {"第三四字", "34"}}

                For Idx As Integer = 0 To 12

                    If nodetxt = kwMat(Idx, 0) Then
                        kwz = Val(kwMat(Idx, 1))
                        Exit For
                    End If
                Next
                ' The key is cut to fit its code: one character for codes 0 to 4, and two for -1
                ' and the two-column codes. Code 1234 fails both tests and keeps the whole key.
                If kwz <= 4 Then
                    If kwz < 0 Then
                        strKey = Mid(strKey, 1, 2)

                    Else
                        strKey = Mid(strKey, 1, 1)
                    End If
                ElseIf kwz < 100 Then
                    strKey = Mid(strKey, 1, 2)
                End If
                ' The key is encoded so it compares with the stored form of CM.
                strKey = DcJmJmZf(strKey, DcDm.加密, YSMM)

                Select Case kwz
                    Case 1234
                        ' Code 1234 compares the first strKey.Length characters of CM, so a key of
                        ' any length works as a prefix.
                        strSql = "select * from " & tableName & " where ( mid(CM,1," & strKey.Length & ")= '" & SqlText(strKey) & "')"
                    Case 1, 2, 3, 4
                        strSql = "select * from " & tableName & " where ( mid(CM," & kwz & ",1)= '" & SqlText(strKey) & "')"
                    Case 0
                        strSql = "select * from " & tableName & " where ( right(CM,1)= '" & SqlText(strKey) & "')"
                    Case -1
                        strSql = "select * from " & tableName & " where (instr(CM,'" & SqlText(strKey) & "') > 0)"
                    Case 12, 23, 34


                        ' The first digit of the code is the start column, so 23 compares two
                        ' characters from column 2.
                        Dim kws As Integer = Val(Mid(kwz, 1, 1))
                        strSql = "select * from " & tableName & " where ( mid(CM," & kws & ",2)= '" & SqlText(strKey) & "')"
                    Case 13
                        ' In codes 13, 14 and 24 the two columns are not adjacent, so each key
                        ' character is compared with its own column.
                        strSql = "select * from " & tableName & " where ( mid(CM,1,1)= '" & SqlText(Mid(strKey, 1, 1)) & "'  and mid(CM,3,1)= '" & SqlText(Mid(strKey, 2, 1)) & "')"
                    Case 14
                        strSql = "select * from " & tableName & " where ( mid(CM,1,1)= '" & SqlText(Mid(strKey, 1, 1)) & "'  and mid(CM,4,1)= '" & SqlText(Mid(strKey, 2, 1)) & "')"
                    Case 24
                        strSql = "select * from " & tableName & " where ( mid(CM,2,1)= '" & SqlText(Mid(strKey, 1, 1)) & "'  and mid(CM,4,1)= '" & SqlText(Mid(strKey, 2, 1)) & "')"
                End Select
            Case "词义"
                tableName = "hfck"
                strData = DirPath & "data\hfck.mdb"
                ' hfck returns only IDs, which GetSeekData maps back to hzck entries.
                strSql = "select ID from " & tableName & " where (instr(CY, '" & SqlText(strKey) & "' )>0)"
            Case "成语接龙"
                ' The second character of txtBoxValue chooses the chain search: x runs the forward
                ' CyjlXx and h runs CyjlHx. tcboxValue supplies the depth.
                Dim yyjs As String = LCase(Mid(txtBoxValue, 2, 1))
                Dim chjlTmp As Short = Val(tcboxValue)
                If yyjs = "x" Then
                    CyjlXx(strKey, chjlTmp, txtBoxValue)
                ElseIf yyjs = "h" Then
                    CyjlHx(strKey, chjlTmp)
                End If
                ' CyjlStr stays Nothing when the search failed, so nothing is drawn.
                If CyjlStr <> Nothing Then
                    MeNet.DrawCyjl(yyjs)
                End If
                Exit Sub
            Case "英语"
                Dim sk As String = strKey.ToLower
                Select Case FormNet.treePath(1)
                    Case "词缀"
                        strData = DirPath & "data\yycz.mdb"
                        Select Case FormNet.treePath(2)
                            Case "前缀"
                                tableName = "yyqz"
                            Case "后缀"
                                tableName = "yyhz"
                            Case "词根"
                                tableName = "yycg"
                        End Select
                        strSql = "select CM,CY from " & tableName & " where (CM like '" & SqlText(sk) & "%')"
                    Case "词汇"
                        strData = DirPath & "data\zhck.mdb"
                        tableName = "zhck"
                        Dim jcz As String = Nothing
                        ' jcz is the letter matched against the JC column; a JCFW value not listed
                        ' here leaves it Nothing.
                        Select Case JCFW
                            Case "小学英语"
                                jcz = "X"
                            Case "初中英语"
                                jcz = "C"
                            Case "高中英语"
                                jcz = "G"
                            Case "新概念英语"
                                jcz = "N"
                            Case "职称英语"
                                jcz = "Z"
                            Case "大学四级"
                                jcz = "S"
                            Case "大学六级"
                                jcz = "L"
                            Case "GRE英语"
                                jcz = "R"
                            Case "MBA英语"
                                jcz = "M"
                            Case "托福英语"
                                jcz = "T"
                            Case "雅思英语"
                                jcz = "Y"
                            Case "考研英语"
                                jcz = "J"
                        End Select
                        strSql = "select CM,YB,CY from " & tableName & " where (instr(JC,'" & jcz & "') > 0 and  CM like '" & SqlText(sk) & "%')"
                        MeNet.mnuTgc.Enabled = True
                End Select
        End Select
        GetSeekData(strData, tableName, strSql)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; o'clock becomes
    ''' o''clock.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Replaces the TreeView2 list with one node per row of wordInfor. 音乐词展 shows column 1 and tags
    ''' each node with its 1-based row number. 英语 and 清词丽句 show column 0 as is, and other modes show
    ''' column 2 decoded. Afterwards, four menu items are disabled, and WebBrowser1 is hidden when
    ''' it covers the list at the same width.
    ''' </summary>
    Friend Sub WriteChToTree(ByVal wordInfor(,) As String)
        MeNet.TreeView2.SelectedNode = Nothing
        MeNet.TreeView2.Nodes.Clear()
        Dim Node1 As TreeNode
        Select Case CxFs
            Case "音乐词展"
                For index As Integer = 0 To wordInfor.GetLength(0) - 1
                    Node1 = New TreeNode
                    Node1.Text = wordInfor(index, 1)
                    Node1.Tag = (index + 1).ToString
                    MeNet.TreeView2.Nodes.Add(Node1)
                Next
            Case "英语", "清词丽句"
                For index As Integer = 0 To wordInfor.GetLength(0) - 1
                    MeNet.TreeView2.Nodes.Add(wordInfor(index, 0))
                Next
            Case Else
                Dim chStr As String
                For I As Integer = 0 To wordInfor.GetLength(0) - 1
                    chStr = DcJmJmZf(wordInfor(I, 2), DcDm.解密, YSMM)
                    MeNet.TreeView2.Nodes.Add(chStr)
                Next
        End Select
        MeNet.mnuJyc.Enabled = False
        MeNet.mnuFyc.Enabled = False
        MeNet.mnuTgc.Enabled = False : MeNet.mnuXsc.Enabled = False '新的结果列出后，选中词条才可用
        If MeNet.WebBrowser1.Visible AndAlso MeNet.WebBrowser1.Width = MeNet.TreeView2.Width Then
            MeNet.WebBrowser1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Finds an entry of CjyyArray whose text after the first bar contains the encoded form of
    ''' cmmw, picking one at random when several do. The text after the bar is decoded and split on
    ''' slashes, and each piece goes on its own line, indented four spaces. Returns Nothing when no
    ''' entry matches.
    ''' </summary>
    Function GetHyzj(ByVal cmmw As String) As String
        Dim cmm As String = DcJmJmZf(cmmw, DcDm.加密, YSMM)
        Dim cjyy As String = Nothing

        Dim indexV, index As Integer
        Dim collect As New ArrayList
        For I As Integer = 0 To CjyyArray.Length - 1
            ' indexV is the position just after the first bar. In an entry x|abc the bar is at 2,
            ' so indexV is 3 and only abc is searched.
            indexV = InStr(CjyyArray(I), "|") + 1
            If InStr(indexV, CjyyArray(I), cmm) > 0 Then
                ' The start offset and the array index are stored together as text and split on
                ' the comma again once the entry is chosen.
                collect.Add(indexV.ToString & "," & I.ToString)
            End If
        Next
        Dim strIdx() As String
        If collect.Count = 0 Then
            cjyy = Nothing
        ElseIf collect.Count = 1 Then
            strIdx = collect(0).split(",")
            cjyy = Mid(CjyyArray(strIdx(1)), strIdx(0))
            cjyy = DcJmJmZf(cjyy, DcDm.解密, YSMM)
        ElseIf collect.Count > 1 Then
            Randomize()
            index = Int(Rnd() * collect.Count)
            strIdx = collect(index).split(",")
            cjyy = Mid(CjyyArray(strIdx(1)), strIdx(0))
            cjyy = DcJmJmZf(cjyy, DcDm.解密, YSMM)
        End If
        If cjyy <> Nothing Then
            Dim arrTmp() As String = cjyy.Split("/")
            cjyy = Nothing
            For I As Integer = 0 To arrTmp.Length - 1
                ' An entry a/b becomes two lines, each starting with four spaces and ending in
                ' CrLf.
                cjyy = cjyy & Space(4) & arrTmp(I) & ControlChars.CrLf
            Next
        End If
        Return cjyy
    End Function

    ''' <summary>
    ''' Cleans an explanation string and splits it into fcjg, returning False for empty input.
    ''' Fullwidth brackets are normalized, up to two bracketed parts are removed, and part-of-speech
    ''' tags and a few symbols are deleted. The rest is split on fullwidth commas and semicolons.
    ''' Empty pieces, such as those from a trailing comma, stay in fcjg.
    ''' </summary>
    Public Function CyFc(ByVal cy As String, ByRef fcjg() As String) As Boolean
        If cy = "" OrElse cy = Nothing Then
            Return False
        End If
        cy = Replace(cy, "（", "(")
        cy = Replace(cy, "）", ")")
        Dim index0 As Integer = InStr(cy, "(")
        Dim index1 As Integer = InStr(cy, ")")
        ' Only the first opening and first closing bracket are used, and the bracketed text is
        ' removed wherever it occurs. A closing bracket before the opening one removes nothing.
        ' The two passes turn a(x)b(y) into ab.
        If index1 > index0 AndAlso index0 > 0 Then
            Dim strC As String = Mid(cy, index0, index1 - index0 + 1)
            cy = Replace(cy, strC, "")
        End If

        index0 = InStr(cy, "(")
        index1 = InStr(cy, ")")
        If index1 > index0 AndAlso index0 > 0 Then
            Dim strC As String = Mid(cy, index0, index1 - index0 + 1)
            cy = Replace(cy, strC, "")
        End If

        ' A tag that contains a shorter one must come first: pron. has to go before n., or
        ' removing n. first would leave pro.
        Dim strFC() As String = New String() {"interj.", "pron.", "adv.", "adj.", "int.", "vt.", "vi.", "ad.", "n.", "v.", "a.", "/", "&", "的"}
        Dim I As Integer
        For I = 0 To UBound(strFC)
            cy = Replace(cy, strFC(I), "")
        Next I
        Dim strformatCX() As String = cy.Split("，"c, "；"c)
        ReDim fcjg(UBound(strformatCX))
        For I = 0 To UBound(strformatCX)
            fcjg(I) = strformatCX(I)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes strArray to saveFile as a UTF-8 HTML page, one paragraph per item under a 关闭 button
    ''' and a rule, replacing any existing file. On any exception saveFile is set to Nothing, which
    ''' tells the caller the page was not written.
    ''' </summary>
    Friend Sub MakeWeb(ByVal strArray() As String, ByRef saveFile As String)
        Try
            Dim strWeb As New System.Text.StringBuilder
            strWeb.Append("<html>" & ControlChars.CrLf)
            strWeb.Append("<head>" & ControlChars.CrLf)
            strWeb.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">" & ControlChars.CrLf)
            strWeb.Append("<title>临时文字</title>" & ControlChars.CrLf)
            strWeb.Append("<p style=""margin-top: 0; margin-bottom: 0"" align=""left""><input type=""button"" value=""关闭"" name=""B212""></p>" & ControlChars.CrLf)
            strWeb.Append("<hr>" & ControlChars.CrLf)
            strWeb.Append("<body bgcolor=""#A5DDE7"" >" & ControlChars.CrLf)
            strWeb.Append("<body onresize = hero();> " & ControlChars.CrLf)
            For I As Integer = 0 To strArray.Length - 1
                strWeb.Append("<p style = ""margin-top: 10; margin-bottom: 10""><Font size=""3"">" & strArray(I) & "</font></p>" & ControlChars.CrLf)
            Next
            strWeb.Append("</body>" & ControlChars.CrLf)
            strWeb.Append("</html>" & ControlChars.CrLf)
            Dim FStream As System.IO.Stream
            If File.Exists(saveFile) Then
                File.Delete(saveFile)
            End If
            FStream = New FileStream(saveFile, IO.FileMode.Create)
            Dim SW As StreamWriter
            SW = New StreamWriter(FStream, System.Text.Encoding.UTF8)
            SW.Write(strWeb.ToString)
            SW.Flush()
            SW.Close()
            FStream.Close()
        Catch ex As Exception
            saveFile = Nothing
        End Try

    End Sub


End Module
