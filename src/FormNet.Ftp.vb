' Holds click handlers and FTP helpers for the form. The first handler writes the full path of
' each file directly inside a fixed local folder to a text file, one path per line, and shows a
' running counter in the window title. GetFTPFile runs an FTP directory listing and returns the
' names in an array that ends with a Nothing entry, so callers should stop at the first Nothing.
' UpXmlFile reads a local file as text and uploads it as UTF-8 bytes.
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Text

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Private Sub mnuTqwjm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTqwjm.Click
        Dim strPs As String
        strPs = "d:\namelist.txt"
        If IO.File.Exists(strPs) Then IO.File.Delete(strPs)
        ' Append is False, so the list file is rewritten from scratch each time, in the system
        ' ANSI code page.
        Using swA As New System.IO.StreamWriter(strPs, False, Encoding.Default)

            Dim strGddz As String
            strGddz = "F:\wma总集\mid"
            Dim strSz As String
            ' i starts at 1 and is raised before it is shown, so after 3 files the title reads 4.
            Dim i As Integer = 1
            For Each strSz In IO.Directory.GetFiles(strGddz)
                swA.WriteLine(strSz)
                i += 1
                Me.Text = i.ToString
            Next
        End Using
        MsgBox("ok!")
    End Sub

    Function GetFTPFile(ByVal sFtpPath As String, ByVal sFtpUserID As String, ByVal sFtpPassword As String, ByVal nLen As Integer) As String()
        '得到FTP目录下的所有文件名和目录名,所有内容放在数组里
        Dim i As Integer = 0 '数组元素从零开始
        ' Holds nLen+1 slots, 0 to nLen, and grows when the listing has more names. The closing
        ' Nothing takes a slot too.
        Dim Files(nLen) As String '定义数组
        '设置数组下标nLen为最大文件数

        Dim reqFTP As Net.FtpWebRequest = Net.FtpWebRequest.Create(sFtpPath) '建立FTP连接

        reqFTP.Method = Net.WebRequestMethods.Ftp.ListDirectory '列出当前目录所有文件
        reqFTP.UseBinary = False
        reqFTP.Credentials = New Net.NetworkCredential(sFtpUserID, sFtpPassword) '设置FTP帐密
        Dim response As Net.FtpWebResponse = reqFTP.GetResponse '连接FTP

        Dim responseStream As IO.Stream = response.GetResponseStream
        Dim reader As IO.StreamReader = New IO.StreamReader(responseStream, System.Text.Encoding.Default) '中文文件名

        ' An empty listing makes this first ReadLine return Nothing, so the loop is skipped and
        ' Files(0) is Nothing.
        Files(i) = reader.ReadLine '文件名赋值到数组

        While Not IsNothing(Files(i)) '循环赋值直到文件名读完为止
            i += 1
            ' With nLen 2 and three names, slots 0 to 2 hold the names, then slot 3 is added for
            ' the closing Nothing.
            If i > UBound(Files) Then ReDim Preserve Files(i)
            Files(i) = reader.ReadLine

        End While

        reader.Close()
        response.Close()
        responseStream.Close()

        GetFTPFile = Files

    End Function

    Private Sub UpXmlFile(ByVal bdFile As String, ByVal webFile As String)
        Dim reqFTP As FtpWebRequest
        reqFTP = CType(WebRequest.Create("http://www.sample-site.example/telvivik/up/ftp://203.0.113.46/" & webFile), FtpWebRequest)
        reqFTP.Method = WebRequestMethods.Ftp.UploadFile
        reqFTP.Credentials = New NetworkCredential("ftpuser", "YOUR_PASSWORD")
        Dim bsw As New StreamReader(bdFile)
        ' StreamReader decodes the file and it is re-encoded as UTF-8, so the bytes sent can
        ' differ from the bytes on disk.
        Dim buffer As Byte() = Encoding.UTF8.GetBytes(bsw.ReadToEnd())
        bsw.Close()
        reqFTP.ContentLength = buffer.Length
        Dim s As Stream = reqFTP.GetRequestStream()
        s.Write(buffer, 0, buffer.Length)
        s.Close()
        ' The upload finishes only when GetResponse is called, and a server-side failure shows up
        ' here as an exception.
        Dim response As FtpWebResponse = CType(reqFTP.GetResponse(), FtpWebResponse)
        response.Close()

    End Sub

    Private Sub mnuUpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpFile.Click

    End Sub


End Class
