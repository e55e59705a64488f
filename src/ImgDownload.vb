' Streams the HTTP response for ImgUrl into a file named ImgName in 1025-byte chunks; both fields
' must be set before DownImg is called. Any exception from the request, response or file is
' swallowed, and DownImg returns normally either way.
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Management

Class ImgDownload
    Friend ImgName As String
    Friend ImgUrl As String

    Friend Sub DownImg()
        Try
            Dim myWebRequest As System.Net.HttpWebRequest
            Dim myWebResponse As System.Net.HttpWebResponse
            myWebRequest = CType(System.Net.WebRequest.Create(ImgUrl), System.Net.HttpWebRequest)
            myWebResponse = CType(myWebRequest.GetResponse(), System.Net.HttpWebResponse)
            Dim rcvBytes(1024) As Byte
            Dim ip As Long
            ip = myWebResponse.ContentLength

            Dim rcv_stream As IO.Stream
            Dim save_stream As IO.Stream
            rcv_stream = myWebResponse.GetResponseStream
            ' FileMode.Create overwrites any existing file of that name.
            save_stream = New System.IO.FileStream(Me.ImgName, System.IO.FileMode.Create)

            Dim save_size As Integer
            save_size = rcv_stream.Read(rcvBytes, 0, rcvBytes.Length)
            ' Read returns 0 only at end of stream, which ends the copy loop.
            Do While save_size > 0
                save_stream.Write(rcvBytes, 0, save_size)
                save_size = rcv_stream.Read(rcvBytes, 0, rcvBytes.Length)
            Loop
            save_stream.Close()
            rcv_stream.Close()

        Catch ex As Exception

        End Try
    End Sub

End Class
