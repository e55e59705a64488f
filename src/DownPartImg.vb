' Fills the shared PartImgSz array with falling-particle entries, each holding a position (x, y),
' a velocity (vx, vy) and a Bitmap, using either images fetched over HTTP or flowers drawn
' locally. GetLeafArr uses nine fixed leaf images and falls back to the embedded leaf resource,
' while GetFlowerArr picks one of three sources from flowerWay. Callers must set w0 first, since
' both the array size and the horizontal spread derive from it. Both methods end by setting
' PartLockYN to False.
Imports System.Drawing

Public Class DownPartImg
    ''' <summary>
    ''' w0 sets both the particle count (one per 20 units of width, plus one) and the x range; h0 is
    ''' not read here.
    ''' </summary>
    Public w0 As Single, h0 As Single
    ''' <summary>
    ''' flowerWay chooses GetFlowerArr's source by its remainder mod 3, and zero means pick one at
    ''' random.
    ''' </summary>
    Public flowerWay As Integer

    Friend Sub GetLeafArr()
        Dim urlStr(8) As String
        urlStr(0) = "http://www.flowerpics.example/allimg/334_1212_0001.gif"
        urlStr(1) = "http://www.flowerpics.example/allimg/334_1212_0002.gif"
        urlStr(2) = "http://www.flowerpics.example/allimg/334_1212_0003.gif"
        urlStr(3) = "http://www.flowerpics.example/allimg/334_1212_0004.gif"
        urlStr(4) = "http://www.flowerpics.example/allimg/334_1212_0005.gif"
        urlStr(5) = "http://www.flowerpics.example/allimg/334_1212_0006.gif"
        urlStr(6) = "http://www.flowerpics.example/allimg/334_1212_0007.gif"
        urlStr(7) = "http://www.flowerpics.example/allimg/334_1212_0008.gif"
        urlStr(8) = "http://www.flowerpics.example/allimg/334_1212_0009.gif"
        Dim bmp(8) As Bitmap
        Dim req As System.Net.WebRequest = Nothing
        Dim res As System.Net.WebResponse = Nothing
        Try
            For i As Integer = 0 To 8
                req = System.Net.WebRequest.Create(urlStr(i))
                req.Timeout = 3000
                res = req.GetResponse
                ' Each download is decoded and then scaled to 50 by 40 before the next request.
                bmp(i) = New Bitmap(res.GetResponseStream)
                bmp(i) = New Bitmap(bmp(i), 50, 40)
                res.Close()
            Next
            req.Abort()
            res.Close()
        Catch ex As Exception
            For i As Integer = 0 To 8
                bmp(i) = My.Resources.leaf
            Next
        End Try
        Dim n As Integer = urlStr.Length
        ' Example: w0 = 800 gives CShort(40), an upper bound of 40 and 41 particles.
        ReDim PartImgSz(CShort(w0 / 20))
        Randomize()
        For i As Integer = 0 To UBound(PartImgSz)
            ' x falls in [10, w0 - 10), e.g. 10 to 790 for w0 = 800; each particle starts just
            ' above the top at y = -10, drifts right at 3 and falls at a speed between 2 and 12.
            PartImgSz(i).x = 10 + Rnd() * (w0 - 20)
            PartImgSz(i).y = -10
            PartImgSz(i).vx = 3
            PartImgSz(i).vy = Rnd() * 10 + 2
            ' n is 9, so Int(Rnd() * 9) picks an index from 0 to 8.
            PartImgSz(i).img = bmp(Int(Rnd() * n))
        Next
        urlStr = Nothing
        bmp = Nothing
        PartLockYN = False
    End Sub

    Friend Sub GetFlowerArr()
        Dim flower11 As New Bitmap(2, 2)
        Dim flower12 As New Bitmap(2, 2)
        Dim flower13 As New Bitmap(2, 2)
        Dim flower14 As New Bitmap(2, 2)
        Dim flower15 As New Bitmap(2, 2)
        Dim flower16 As New Bitmap(2, 2)
        Dim leaf21 As New Bitmap(2, 2)
        Randomize()
        '随机降花方式
        If flowerWay = 0 Then
            ' CShort rounds Rnd() * 30 to 0..30; a result of 0 leaves flowerWay at 0, so the next
            ' call draws again.
            flowerWay = CShort(Rnd() * 30)
        End If
        If CxFs = "五词魔方" Then
            ' Forcing 3 makes flowerWay Mod 3 equal 0, so this mode always gets the locally drawn
            ' flowers and needs no network.
            flowerWay = 3
        End If
        If flowerWay Mod 3 = 0 Then
            '产生11种不同组合的玫瑰花图片
            Dim w As Short = w0 / 20
            ReDim PartImgSz(w)
            Dim clr1() As Color = {Color.Red, Color.FromArgb(100, 255, 0, 0), Color.Yellow}
            ' Each call gets a size and a three-colour array whose second colour is
            ' semi-transparent (alpha 100).
            flower11 = DrawFlower(40, clr1)
            Dim clr2() As Color = {Color.OrangeRed, Color.FromArgb(100, 255, 100, 0), Color.Orange}
            flower12 = DrawFlower(38, clr2)
            Dim clr3() As Color = {Color.Red, Color.FromArgb(100, 150, 80, 150), Color.Fuchsia}
            flower13 = DrawFlower(35, clr3)
            Dim clr4() As Color = {Color.LimeGreen, Color.FromArgb(100, 25, 230, 200), Color.Green}
            flower14 = DrawFlower(40, clr4)
            Dim clr5() As Color = {Color.Yellow, Color.FromArgb(100, 255, 255, 200), Color.Fuchsia}
            flower15 = DrawFlower(35, clr5)
            flower16 = Flower(37)
            leaf21 = Flower(36)
            Dim img() As Bitmap

            ' flower16 and leaf21 appear three times each, which weights the random pick toward
            ' them.
            img = {leaf21, flower11, flower12, flower13, flower16, flower14, flower15, flower16, leaf21, flower16, leaf21}

            Randomize()
            For i As Integer = 0 To w
                PartImgSz(i).x = 10 + Rnd() * (w0 - 20)
                PartImgSz(i).y = 10
                ' Math.Sign(Rnd() - 0.3) is +1 for about 70% of draws, so vx lies between -1 and 1
                ' and most particles drift right.
                PartImgSz(i).vx = Rnd() * Math.Sign(Rnd() - 0.3)
                PartImgSz(i).vy = Rnd() * 10 + 2
                PartImgSz(i).img = img(Int(Rnd() * UBound(img, 1)))
            Next
            img = Nothing '释放图片资源
            clr1 = Nothing
            clr2 = Nothing
            clr3 = Nothing
            clr4 = Nothing
            clr5 = Nothing
        ElseIf flowerWay Mod 3 = 1 Then
            ' Builds 40 numbered names, padding i + 1 to two digits (1 becomes 01).
            Dim imgUrls(39) As String, imgUrl As String
            For i As Integer = 0 To 39
                imgUrl = "http://www.flowerpics.example/allimg/311_1212_00" & Right("0" & (i + 1).ToString, 2) & ".gif"
                imgUrls(i) = imgUrl
            Next
            Dim coll As New Collection
            Dim n As Integer, cnt As Integer
            ' Draws random indices until 10 distinct ones are stored; the index string is the
            ' Collection key, so Contains rejects repeats.
            Do
                n = Int(Rnd() * 40)
                If coll.Contains(n.ToString) = False Then
                    coll.Add(imgUrls(n), n.ToString)
                    cnt += 1
                End If
            Loop While cnt < 10
            imgUrls = Nothing
            Dim flowerImgs(9) As Bitmap
            Try
                Dim req As System.Net.WebRequest = Nothing
                Dim res As System.Net.WebResponse = Nothing
                For i As Integer = 0 To 9
                    ' Collection items are 1-based, hence i + 1.
                    imgUrl = coll(i + 1)
                    req = System.Net.WebRequest.Create(imgUrl)
                    req.Timeout = 3000
                    res = req.GetResponse
                    flowerImgs(i) = New Bitmap(res.GetResponseStream)
                    flowerImgs(i) = New Bitmap(flowerImgs(i), 40, 30)
                    res.Close()
                Next
                req.Abort()
                res.Close()
            Catch ex As Exception
                ' On any failure the array shrinks to two slots, and the Length > 2 test below
                ' treats that as the failure flag, leaving PartImgSz as it was.
                ReDim flowerImgs(1)
            End Try
            coll.Clear()
            If flowerImgs.Length > 2 Then
                Dim n1 As Integer
                ReDim PartImgSz(CShort(w0 / 20))
                n1 = UBound(PartImgSz)
                For i As Integer = 0 To n1
                    PartImgSz(i).x = 20 + Rnd() * (w0 - 20)
                    PartImgSz(i).y = 0
                    PartImgSz(i).vx = 3
                    PartImgSz(i).vy = Rnd() * 10 + 2
                    PartImgSz(i).img = flowerImgs(Int(Rnd() * 10))
                Next
            End If
            flowerImgs = Nothing
        Else
            Dim flowerImgs(9) As Bitmap
            Try
                Dim req As System.Net.WebRequest = Nothing
                Dim res As System.Net.WebResponse = Nothing
                Dim imgUrl As String
                For i As Integer = 0 To 9
                    imgUrl = "http://www.flowerpics.example/allimg/314_1212_00" & Right("0" & (i + 1).ToString, 2) & ".gif"
                    req = System.Net.WebRequest.Create(imgUrl)
                    req.Timeout = 3000
                    res = req.GetResponse
                    flowerImgs(i) = New Bitmap(res.GetResponseStream)
                    ' Black is made transparent on the full-size image before it is scaled to 40
                    ' by 30.
                    flowerImgs(i).MakeTransparent(Color.Black)
                    flowerImgs(i) = New Bitmap(flowerImgs(i), 40, 30)
                    res.Close()
                Next
                req.Abort()
                res.Close()
            Catch ex As Exception
                ReDim flowerImgs(1)
            End Try
            ' n is 9 after a full download or 1 after the fallback ReDim.
            Dim n As Integer = flowerImgs.Length() - 1
            If n > 2 Then
                Dim n1 As Integer
                ReDim PartImgSz(CShort(w0 / 20))
                n1 = UBound(PartImgSz)
                For i As Integer = 0 To n1
                    PartImgSz(i).x = 10 + Rnd() * (w0 - 20)
                    PartImgSz(i).y = 0
                    PartImgSz(i).vx = 2
                    PartImgSz(i).vy = Rnd() * 8 + 2
                    PartImgSz(i).img = flowerImgs(Int(Rnd() * n))
                Next
                flowerImgs = Nothing
            Else
                ' The fallback leaves two entries with default fields, so no images are set.
                ReDim PartImgSz(1)
            End If
        End If

        flower11 = Nothing '画出的花片留给粒子用，不释放
        flower12 = Nothing
        flower13 = Nothing
        flower14 = Nothing
        flower15 = Nothing
        flower16 = Nothing
        leaf21 = Nothing
        ' Forces a collection after the local references are dropped.
        GC.Collect()
        PartLockYN = False
    End Sub
End Class
