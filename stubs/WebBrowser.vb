' Stand-in for the Windows Forms WebBrowser control (Internet Explorer's engine), which has no
' engine under Mono: there Navigate never completes and Document stays Nothing. This one loads
' http:// pages (WebRequest, so http_proxy applies), local files and .txt files itself, shows
' the page's text with its links and buttons as plain controls, and raises Navigated and
' DocumentCompleted after Navigate returns, as a browser does. Its Document is a small
' HtmlDocument of its own (Body.InnerText, ActiveElement, AttachEventHandler "onclick").
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Windows.Forms

    Public Class WebBrowser
        Inherits FlowLayoutPanel

        Public Event Navigated As WebBrowserNavigatedEventHandler
        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
        '弹出新窗口：这里的链接都在原处打开，不会发生
        Public Event NewWindow As CancelEventHandler
        ''' <summary>
        ''' Only stored: nothing here accepts a dropped file, whereas the Windows Forms control
        ''' navigates to a dropped document when this is True.
        ''' </summary>
        Public Property AllowWebBrowserDrop As Boolean
        ''' <summary>
        ''' Setting Url only stores it here, whereas the Windows Forms control navigates to the new
        ''' address; LoadPending sets it after each load.
        ''' </summary>
        Public Property Url As Uri
        Public ReadOnly Property Document As HtmlDocument
        Private pending As String
        Private ReadOnly history As New List(Of String)

        Public Sub New()
            FlowDirection = FlowDirection.TopDown
            WrapContents = False
            AutoScroll = True
            BackColor = Color.White
        End Sub

        '程序给的文件路径用 \ 分隔（MONO_IOMAP=all 下可用）
        Public Sub Navigate(ByVal urlString As String)
            If Not (urlString Like "http*:*" OrElse urlString Like "file:*") Then urlString = New Uri(Path.GetFullPath(urlString.Replace("\"c, "/"c))).ToString()
            Go(urlString)
        End Sub

        '没有后退的网页时什么也不做
        Public Sub GoBack()
            If history.Count < 2 Then Exit Sub
            history.RemoveAt(history.Count - 1)
            Dim u As String = history(history.Count - 1)
            history.RemoveAt(history.Count - 1)
            Go(u)
        End Sub

        '像浏览器那样：Navigate 立即返回，网页随后在界面线程载入（后来的地址取代未载入的）
        Private Sub Go(ByVal u As String)
            pending = u
            If Not IsHandleCreated Then CreateHandle()
            BeginInvoke(New MethodInvoker(AddressOf LoadPending))
        End Sub

        Private Sub LoadPending()
            If pending Is Nothing Then Exit Sub
            Dim u As String = pending, page As String = pending.Split("#"c)(0)
            pending = Nothing
            '同一网页里的锚点（#图片001、#歌名.mp3）只换地址，文档和活动元素不变
            If page = u OrElse Document Is Nothing OrElse page <> Document.Page Then
                _Document = New HtmlDocument(page)
                ShowPage()
            End If
            Url = New Uri(u)
            history.Add(u)
            RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(Url))
            '新文档载入完以前活动元素是根元素 HTML，载入完是 BODY
            If Document.ActiveElement Is Document.Root Then Document.ActiveElement = Document.Body
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(Url))
        End Sub

        '文字（Label）、链接（LinkLabel）和按钮（Button）按网页次序自上而下
        Private Sub ShowPage()
            While Controls.Count > 0
                Controls(0).Dispose()
            End While
            For Each p As Object In Document.Parts
                Dim el As HtmlElement = TryCast(p, HtmlElement), c As Control
                If Document.Plain Then '纯文本文件：只读文本框，不折行（大文件也快）
                    c = New TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False, .ScrollBars = ScrollBars.Both, .Text = p, .Size = ClientSize - New Size(6, 6)}
                ElseIf el Is Nothing Then
                    c = New Label With {.Text = p, .AutoSize = True, .MaximumSize = New Size(Math.Max(ClientSize.Width - 25, 50), 0)}
                ElseIf el.TagName = "A" Then
                    c = New LinkLabel With {.Text = If(el.InnerText = "", el.GetAttribute("href"), el.InnerText), .AutoSize = True}
                    AddHandler DirectCast(c, LinkLabel).LinkClicked, Sub() ClickElement(el)
                Else
                    c = New Button With {.Text = el.GetAttribute("value"), .AutoSize = True}
                    AddHandler c.Click, Sub() ClickElement(el)
                End If
                Controls.Add(c)
            Next
        End Sub

        '点中的元素成为 ActiveElement，先触发 onclick，链接再转到它的 href。
        '如同浏览器，网页事件处理里的异常不传给程序，也不取消这次点击
        Private Sub ClickElement(ByVal el As HtmlElement)
            Document.ActiveElement = el
            For Each h As EventHandler In Document.Clicks.ToArray()
                Try
                    h(Document, EventArgs.Empty)
                Catch ex As Exception
                End Try
            Next
            ' Only links navigate: a submit or reset button runs the onclick handlers and nothing
            ' else, with no form sent or reset as in a browser, and text shown as labels raises no
            ' onclick at all.
            If el.TagName = "A" Then Go(el.GetAttribute("href"))
        End Sub

        Public Class HtmlElement
            Public ReadOnly TagName As String
            Public InnerText As String = ""
            Friend ReadOnly Attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

            Friend Sub New(ByVal tagName As String)
                Me.TagName = tagName
            End Sub

            Public ReadOnly Property Name As String
                Get
                    Return GetAttribute("name")
                End Get
            End Property

            'href 是解析成的完整地址
            Public Function GetAttribute(ByVal attributeName As String) As String
                Dim v As String = ""
                Return If(Attributes.TryGetValue(attributeName, v), v, "")
            End Function
        End Class

        Public Class HtmlDocument
            Public ReadOnly Body As New HtmlElement("BODY")
            Friend ReadOnly Root As New HtmlElement("HTML")
            Public ActiveElement As HtmlElement = Root
            Friend ReadOnly Parts As New List(Of Object) '正文文字（String）与链接、按钮（HtmlElement）
            Friend ReadOnly Clicks As New List(Of EventHandler)
            Friend ReadOnly Page As String
            Friend ReadOnly Plain As Boolean '.txt 文件：正文就是文件的文字

            Public Sub AttachEventHandler(ByVal eventName As String, ByVal eventHandler As EventHandler)
                ' Any event name other than onclick is ignored, whereas the real document attaches
                ' handlers for any DOM event.
                If eventName = "onclick" AndAlso Not Clicks.Contains(eventHandler) Then Clicks.Add(eventHandler)
            End Sub

            '打不开的网页是空白页
            Friend Sub New(ByVal page As String)
                Me.Page = page
                Dim u As New Uri(page), text As String = "", type As String = ""
                Try
                    Dim data() As Byte
                    If u.IsFile Then
                        data = File.ReadAllBytes(u.LocalPath)
                    Else
                        Using r As WebResponse = WebRequest.Create(u).GetResponse(), m As New MemoryStream
                            r.GetResponseStream().CopyTo(m)
                            data = m.ToArray()
                            type = r.ContentType
                        End Using
                    End If
                    '编码：字节序标记，否则 Content-Type 或 <meta> 的 charset，否则 UTF-8（程序自写的网页都是 UTF-8）
                    Dim cs As Match = Regex.Match(type & Encoding.ASCII.GetString(data, 0, Math.Min(data.Length, 1024)), "charset\s*=\s*[""']?([\w-]+)", RegexOptions.IgnoreCase)
                    Using sr As New StreamReader(New MemoryStream(data), If(cs.Success, Encoding.GetEncoding(cs.Groups(1).Value), Encoding.UTF8), True)
                        text = sr.ReadToEnd()
                    End Using
                Catch ex As Exception
                End Try
                Plain = type.StartsWith("text/plain") OrElse u.AbsolutePath.EndsWith(".txt", StringComparison.OrdinalIgnoreCase)
                If Plain Then
                    Body.InnerText = text
                    Parts.Add(text)
                Else
                    Parse(u, text)
                End If
            End Sub

            '去标签、解实体；<br>、段落和块的结尾换行；<a href> 和按钮另成元素
            Private Sub Parse(ByVal u As Uri, ByVal html As String)
                Dim sb As New StringBuilder, start As Integer = 0, link As HtmlElement = Nothing
                ' Comments, title, style and script blocks are cut out whole, so no script runs,
                ' unlike under Internet Explorer's engine.
                html = Regex.Replace(html, "<!--.*?-->|<(title|style|script)\b.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                For Each m As Match In Regex.Matches(html, "<(/?)(\w+)([^>]*)>|[^<]+")
                    Dim tag As String = m.Groups(2).Value.ToUpper()
                    Dim el As New HtmlElement(tag)
                    For Each a As Match In Regex.Matches(m.Groups(3).Value, "(\w+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s""'>]+))")
                        el.Attributes(a.Groups(1).Value) = WebUtility.HtmlDecode(a.Groups(2).Value & a.Groups(3).Value & a.Groups(4).Value)
                    Next
                    If tag = "" Then '行首的空白不算
                        Dim t As String = Regex.Replace(WebUtility.HtmlDecode(m.Value), "\s+", " ")
                        If t <> " " OrElse sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then sb.Append(t)
                    ElseIf tag = "BR" OrElse Regex.IsMatch(tag, "^(P|DIV|TR|LI|H\d|TABLE|HR|BODY)$") AndAlso sb.Length > 0 AndAlso sb(sb.Length - 1) <> vbLf Then
                        sb.Append(vbCrLf)
                    ElseIf m.Groups(1).Value = "" AndAlso (tag = "A" AndAlso el.Attributes.ContainsKey("href") OrElse tag = "INPUT" AndAlso Regex.IsMatch(el.GetAttribute("type"), "^(button|submit|reset)$", RegexOptions.IgnoreCase)) Then
                        AddRun(sb, start, link)
                        If tag = "INPUT" Then
                            Parts.Add(el)
                        Else '锚点 #… 接在本页地址后（file: 网址的 Uri 不分 #）
                            Dim h As String = el.GetAttribute("href"), i As Integer = (h & "#").IndexOf("#"c)
                            el.Attributes("href") = If(i = 0, Page, New Uri(u, h.Substring(0, i)).ToString()) & h.Substring(i)
                            link = el
                        End If
                    ElseIf tag = "A" AndAlso link IsNot Nothing Then
                        AddRun(sb, start, link)
                    End If
                Next
                AddRun(sb, start, link)
                Body.InnerText = Regex.Replace(sb.ToString(), " *\r\n *", vbCrLf).Trim()
            End Sub

            '从 start 起的文字：在链接里是链接的文字，否则是一段正文
            Private Sub AddRun(ByVal sb As StringBuilder, ByRef start As Integer, ByRef link As HtmlElement)
                Dim t As String = Regex.Replace(sb.ToString(start, sb.Length - start), " *\r\n *", vbCrLf).Trim()
                start = sb.Length
                If link IsNot Nothing Then
                    link.InnerText = t
                    Parts.Add(link)
                    link = Nothing
                ElseIf t <> "" Then
                    Parts.Add(t)
                End If
            End Sub
        End Class
    End Class

End Namespace
