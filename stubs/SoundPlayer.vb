' Stand-in for System.Media.SoundPlayer. Mono's own reads the file for LoadAsync and for Play
' at the same time and can end the program (an exception on a pool thread), and this system has
' no sound device. This one reads the sound file when it loads and plays nothing: it prints what
' it would play, as the media player stand-in does.
Namespace Global.System.Media

    Public Class SoundPlayer
        Implements IDisposable
        Public Property SoundLocation As String
        Private sound As Byte()

        Public Sub Load()
            sound = IO.File.ReadAllBytes(SoundLocation)
        End Sub

        Public Sub LoadAsync()
            Load()
        End Sub

        Public Sub Play()
            If sound Is Nothing Then Load()
            Console.WriteLine("SoundPlayer: play " & SoundLocation)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
