' Wraps SharpZipLib and an external Rar.exe behind shared helpers that zip a folder or a single
' file, extract archives, and convert long Windows paths to short 8.3 names. The zip helpers catch
' every exception and report success as a Boolean. ZipDir and ZipFile also show the error in a
' message box. Compress calls GetShortFileName, and through it the kernel32 declaration, before it
' launches Rar.exe.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Public Class ClsZip
    ''' <summary>
    ''' ANSI kernel32 entry point that fills lpszShortPath and returns the number of characters
    ''' written, or 0 on failure.
    ''' </summary>
    Private Declare Function GetShortPathName Lib "kernel32.dll" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer

    ''' <summary>
    ''' 压缩文件夹
    ''' </summary>
    ''' <param name="SourceDir">源文件夹</param>
    ''' <param name="TargetFile">目标文件</param>
    Public Shared Function ZipDir(ByVal SourceDir As String, ByVal TargetFile As String) As Boolean
        Dim czip As New FastZip
        Try
            If My.Computer.FileSystem.DirectoryExists(SourceDir) = False Then
                Throw New Exception("文件夹不存在！")
            End If
            ' Recurse is True, so subfolders are included, and the empty file filter adds no
            ' restriction.
            czip.CreateZip(TargetFile, SourceDir, True, "")
            Return True
        Catch ex As Exception
            Beep()
            MessageBox.Show(ex.Message, "友情提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 压缩文件
    ''' </summary>
    ''' <param name="SourceFile">要压缩的文件</param>
    ''' <param name="TargetFile">目标文件</param>
    Public Shared Function ZipFile(ByVal SourceFile As String, ByVal TargetFile As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(SourceFile) = False Then
                Throw New Exception("要压缩的文件【" & SourceFile & "】不存在")
            End If
            ' Level 9 is the strongest compression SharpZipLib offers.
            Dim s As New ZipOutputStream(File.Create(TargetFile))
            s.SetLevel(9) '设置压缩级别，0-9
            Dim [oF] As New oFile(SourceFile)
            Dim fs As FileStream = File.OpenRead(SourceFile)
            ' The whole source file is read into one buffer sized to its length, so memory use
            ' grows with file size.
            Dim buffer(fs.Length - 1) As Byte
            fs.Read(buffer, 0, buffer.Length)
            ' The entry name is the oFile instance's FileName and Exten joined by a dot, so no
            ' folder part is stored in the archive.
            Dim entry As New ZipEntry([oF].FileName & "." & [oF].Exten)
            entry.DateTime = DateTime.Now
            ' The size is set before PutNextEntry so the entry header carries it.
            entry.Size = fs.Length
            fs.Close()
            s.PutNextEntry(entry)
            s.Write(buffer, 0, buffer.Length)
            s.Finish()
            s.Close()
            Return True
        Catch ex As Exception
            Beep()
            MessageBox.Show(ex.Message, "友情提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 解压文件
    ''' </summary>
    ''' <param name="SourceFile">要解压的Zip格式文件名</param>
    ''' <param name="TargetDir">解压到的目标文件夹</param>
    Public Shared Function UnZipFile(ByVal SourceFile As String, ByVal TargetDir As String) As Boolean
        Dim czip As New FastZip
        Try
            If My.Computer.FileSystem.FileExists(SourceFile) = False Then
                Throw New Exception("要解压的文件【" & SourceFile & "】不存在，无法执行")
            End If
            ' Unlike ZipDir, failures here return False silently, with no message box.
            czip.ExtractZip(SourceFile, TargetDir, "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 解压任意格式的zip文件
    ''' </summary>
    ''' <param name="zipPath">被解压的文件</param>
    ''' <param name="folderPath">解压后保存的文件夹</param>
    ''' <param name="password">密码</param>
    ''' <param name="overwrite">是否覆盖同名文件</param>
    Public Shared Function DecompressZip(ByVal zipPath As String, ByVal folderPath As String, Optional ByVal password As String = Nothing, Optional ByVal overwrite As Boolean = True) As Boolean
        ' The stream is opened before the Try, so a missing or unreadable zipPath throws to the
        ' caller instead of returning False.
        Dim sZipInputstream As New ZipInputStream(File.OpenRead(zipPath))
        ' In VB an empty string compares equal to Nothing, so an empty password is not applied
        ' either.
        If Not password = Nothing Then
            sZipInputstream.Password = password
        End If
        If folderPath = Nothing Then
            folderPath = Application.StartupPath
        End If
        ' The trailing backslash makes the prefix check below match whole folder names, so
        ' "C:\out\" will not accept "C:\outx\a.txt".
        If Not folderPath.EndsWith("\") Then
            folderPath = folderPath + "\"
        End If
        If Not Directory.Exists(folderPath) Then
            Directory.CreateDirectory(folderPath)
        End If
        Try
            Dim baseFullPath As String = Path.GetFullPath(folderPath)
            Dim sZipEntry As ZipEntry = Nothing
            Do
                sZipEntry = sZipInputstream.GetNextEntry()
                If sZipEntry Is Nothing Then
                    Exit Do
                End If

                Dim filePath As String = Path.GetFullPath(folderPath + sZipEntry.Name)
                ' Entries that resolve outside the target are skipped. For example, with target
                ' "C:\out\" the entry "..\a.txt" resolves to "C:\a.txt" and is not written.
                If Not filePath.StartsWith(baseFullPath, StringComparison.OrdinalIgnoreCase) Then
                    Continue Do
                End If

                If sZipEntry.IsDirectory AndAlso Not Directory.Exists(filePath) Then
                    Directory.CreateDirectory(filePath)
                ElseIf sZipEntry.IsFile Then
                    If File.Exists(filePath) Then
                        ' An existing file is rewritten only when overwrite is True.
                        If Not (File.Exists(filePath) And overwrite) Then
                            Continue Do
                        End If
                    End If
                    Directory.CreateDirectory(Path.GetDirectoryName(filePath)) 'zip中未必有文件夹的条目
                    Using sbFileStream As FileStream = File.Create(filePath)
                        Dim size As Integer
                        Dim buffer As Byte() = New Byte(2048) {}
                        Do
                            ' Read returns 0 at the end of the current entry, which ends the copy.
                            size = sZipInputstream.Read(buffer, 0, buffer.Length)
                            If size = 0 Then Exit Do
                            sbFileStream.Write(buffer, 0, size)
                        Loop
                    End Using
                    ' The extracted file gets the timestamp stored in the archive instead of the
                    ' extraction time.
                    File.SetLastWriteTime(filePath, sZipEntry.DateTime)
                End If
            Loop
            sZipInputstream.Close()
            Return True
        Catch ex As Exception
            sZipInputstream.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 获取长文件名的短文件名
    ''' </summary>
    ''' <param name="LongFileName">长文件名</param>
    ''' <returns>短文件名</returns>
    Public Shared Function GetShortFileName(ByVal LongFileName As String) As String
        Dim a As String = Space(300)
        ' The 300-space buffer receives the short path, and ret is the count of characters the API
        ' wrote into it.
        Dim ret As Long = GetShortPathName(LongFileName, a, Len(a))
        ' On failure ret is 0, so an empty string is returned.
        GetShortFileName = Left$(a, ret)
    End Function
    ''' <summary>
    ''' 调用Rar.exe执行压缩解压
    ''' </summary>
    ''' <param name="comd">执行的命令 a为压缩 非a为解压(到目的文件夹)</param>
    ''' <param name="sourFile">源文件或者文件夹</param>
    ''' <param name="destFile">目的文件或者文件夹</param>
    Public Shared Function Compress(ByVal comd As String, ByVal sourFile As String, ByVal destFile As String) As Boolean
        Try
            ' Only a space after the first character triggers shortening, so a path starting with
            ' a space is passed unchanged.
            If InStr(sourFile, Space(1)) > 1 Then
                sourFile = GetShortFileName(sourFile)
            End If
            If InStr(destFile, Space(1)) > 1 AndAlso Not File.Exists(destFile) Then
                ' The API resolves only existing paths, so an empty placeholder is created, its
                ' short name read, and the placeholder deleted through that short name.
                File.Create(destFile).Close()
                destFile = GetShortFileName(destFile)
                File.Delete(destFile)
            End If
            Dim ps As ProcessStartInfo
            If comd = "a" Then
                comd = "a  """ & destFile & """" & Space(2) & """" & sourFile & """"
                ps = New ProcessStartInfo(Application.StartupPath & "\Rar.exe")
            Else
                comd = "e  """ & sourFile & """" & Space(2) & """" & destFile & """"
                ps = New ProcessStartInfo(Application.StartupPath & "\Rar.exe")
            End If
            ps.WindowStyle = ProcessWindowStyle.Hidden
            ps.Arguments = comd
            ' The process is not awaited, so True means only that Rar.exe was started, not that it
            ' finished.
            Process.Start(ps)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
