' Stand-ins for the Windows DLL functions the program declares (user32, kernel32, wininet,
' shlwapi), which do not exist on this system. Same names and signatures as the Declare lines
' they replace; each does its work with what this system has.
Imports System.Net

Partial Module ModFunction
    '没有Mono能读的光标文件时取默认光标
    Function LoadCursorFromFile(ByVal lpFileName As String) As IntPtr
        Try
            Return New Cursor(lpFileName).Handle
        Catch ex As Exception
            Return IntPtr.Zero
        End Try
    End Function

    '函数内存回收：由运行时自行管理
    Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As Int32, ByVal max As Int32) As Boolean
        GC.Collect()
        Return True
    End Function

    '经HTTP(及http_proxy)访问该网址，有应答即为连通
    Function InternetCheckConnection(ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
        Try
            Dim request As WebRequest = WebRequest.Create(lpszUrl)
            request.Timeout = 10000
            request.GetResponse().Close()
            Return 1
        Catch ex As WebException When ex.Response IsNot Nothing
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function PathFileExists(ByVal pszPath As String) As Long
        Return If(IO.File.Exists(pszPath) OrElse IO.Directory.Exists(pszPath), 1, 0)
    End Function
End Module

Public Class API
    '整个屏幕的设备上下文
    Public Shared Function GetDC(ByVal hwnd As Integer) As IntPtr
        Return Graphics.FromHwnd(IntPtr.Zero).GetHdc()
    End Function
End Class
