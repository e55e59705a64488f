Imports System.IO
Imports System.Net

''' <summary>
''' 网站FTP访问(匿名登录)
''' </summary>
Friend Class FTPAccess
    Private Const FTPSITE As String = "ftp://www.ourhost.example"
    ''' <summary>
    ''' Kept ending in "/" by ChangeDirectory so DownloadFile can append a bare file name; QUIT
    ''' resets it to the root.
    ''' </summary>
    Private curDir As String = "/"
    Private loggedIn As Boolean

    Private Function Request(ByVal path As String, ByVal method As String) As FtpWebRequest
        ' The path is appended directly to the site root, so callers pass paths starting with "/".
        Dim req As FtpWebRequest = CType(WebRequest.Create(FTPSITE & path), FtpWebRequest)
        req.Method = method
        req.Credentials = New NetworkCredential("anonymous", "telvivik@")
        Return req
    End Function

    Private Function ListDir(ByVal dir As String) As String
        Using resp As WebResponse = Request(dir, WebRequestMethods.Ftp.ListDirectory).GetResponse()
            Using sr As New StreamReader(resp.GetResponseStream())
                Return sr.ReadToEnd()
            End Using
        End Using
    End Function

    Friend Function Login() As Boolean
        Try
            ' Login counts as successful only if listing the root succeeds; any error leaves
            ' loggedIn False instead of throwing.
            ListDir("/")
            loggedIn = True
        Catch ex As Exception
            loggedIn = False
        End Try
        Return loggedIn
    End Function

    Friend Function ChangeDirectory(ByVal dir As String) As Boolean
        If Not loggedIn Then Return False
        Try
            ' The directory must be listable before curDir changes, so a failed listing keeps the
            ' old directory.
            ListDir(dir)
            ' Both "/pub" and "/pub/" become "/pub/".
            curDir = dir.TrimEnd("/"c) & "/"
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function DownloadFile(ByVal netFile As String, ByVal bdFile As String, ByVal overWrite As Boolean) As Boolean
        ' Returns before any network request when the local file exists and overwriting is off.
        If Not overWrite AndAlso File.Exists(bdFile) Then Return False
        Try
            Using resp As WebResponse = Request(curDir & netFile, WebRequestMethods.Ftp.DownloadFile).GetResponse()
                ' FileMode.Create truncates an existing local file.
                Using fs As New FileStream(bdFile, FileMode.Create)
                    resp.GetResponseStream().CopyTo(fs)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '当前目录的文件名，以换行分隔
    Friend Sub GetFileList(ByRef fileNames As String)
        Try
            fileNames = ListDir(curDir)
        Catch ex As Exception
            fileNames = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only clears the flag, because each request opens its own connection.
    ''' </summary>
    Friend Sub CloseConnection()
        loggedIn = False
    End Sub

    Friend Sub QUIT()
        curDir = "/"
    End Sub
End Class
