' Stand-in for the Windows Media Player ActiveX control (AxWMPLib, WMPLib), which this system
' does not have. A plain player that plays no sound: it keeps the URL and the settings, raises
' PlayStateChange (3 playing, 1 stopped, 8 ended), and times the media with the clock.
Imports System.ComponentModel

Namespace AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer
        Public Sub New(ByVal newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Delegate Sub _WMPOCXEvents_PlayStateChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        '没有文件长度可读时的媒体长度（秒）
        Public Const DefaultDuration As Double = 60
        Public Event PlayStateChange As _WMPOCXEvents_PlayStateChangeEventHandler
        Public Property OcxState As AxHost.State
        ''' <summary>
        ''' A fixed string, whereas the real control reports the version of the player that is
        ''' installed.
        ''' </summary>
        Public ReadOnly Property versionInfo As String = "12.0"
        Public ReadOnly Property Ctlcontrols As New WMPLib.IWMPControls(Me)
        Public ReadOnly Property settings As New WMPLib.IWMPSettings
        Public ReadOnly Property currentMedia As New WMPLib.IWMPMedia
        Private mURL As String = ""
        Private WithEvents endTimer As New Timer With {.Interval = 100}
        Private startTime As DateTime
        Private playing As Boolean

        Public Property URL As String
            Get
                Return mURL
            End Get
            Set(ByVal value As String)
                If playing Then Ctlcontrols.stop()
                mURL = If(value, "")
                currentMedia.duration = WavDuration(mURL)
                If mURL <> "" AndAlso settings.autoStart Then Ctlcontrols.play()
            End Set
        End Property

        '已播放的秒数
        Friend ReadOnly Property Position As Double
            Get
                If Not playing Then Return 0
                Return Math.Min((DateTime.Now - startTime).TotalSeconds, currentMedia.duration)
            End Get
        End Property

        Friend Sub SetPlaying(ByVal play As Boolean)
            If play Then startTime = DateTime.Now
            If play = playing AndAlso Not play Then Exit Sub
            playing = play
            endTimer.Enabled = play
            Console.WriteLine("AxWindowsMediaPlayer: " & If(play, "play ", "stop ") & mURL)
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(If(play, 3, 1)))
        End Sub

        Private Sub endTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles endTimer.Tick
            If Position < currentMedia.duration Then Exit Sub
            playing = False
            endTimer.Enabled = False
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(8))
            If settings.getMode("loop") Then SetPlaying(True)
        End Sub

        '本地WAV文件按其文件头计算长度，其他媒体取固定长度
        Private Shared Function WavDuration(ByVal path As String) As Double
            Try
                If path.StartsWith("http", StringComparison.OrdinalIgnoreCase) OrElse Not IO.File.Exists(path) Then Return DefaultDuration
                Using r As New IO.BinaryReader(IO.File.OpenRead(path))
                    If New String(r.ReadChars(4)) <> "RIFF" Then Return DefaultDuration
                    ' The real player takes the length from the opened media; here a WAV's length
                    ' is its file size less 44 header bytes, divided by the byte rate stored at
                    ' offset 28, with 0.1 second as the floor: a file of 176444 bytes at 176400
                    ' bytes per second lasts 1 second.
                    r.BaseStream.Seek(28, IO.SeekOrigin.Begin)
                    Dim byteRate As Integer = r.ReadInt32()
                    If byteRate <= 0 Then Return DefaultDuration
                    Return Math.Max(0.1, (r.BaseStream.Length - 44) / byteRate)
                End Using
            Catch ex As Exception
                Return DefaultDuration
            End Try
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace WMPLib

    Public Class IWMPControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer
        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            Me.player = player
        End Sub
        Public ReadOnly Property currentPosition As Double
            Get
                Return player.Position
            End Get
        End Property
        Public Sub play()
            If player.URL <> "" Then player.SetPlaying(True)
        End Sub
        Public Sub [stop]()
            player.SetPlaying(False)
        End Sub
    End Class

    Public Class IWMPSettings
        Private ReadOnly modes As New Dictionary(Of String, Boolean)
        Public Property autoStart As Boolean = True
        Public Property balance As Integer
        Public Sub setMode(ByVal mode As String, ByVal value As Boolean)
            modes(mode) = value
        End Sub
        Public Function getMode(ByVal mode As String) As Boolean
            Return modes.ContainsKey(mode) AndAlso modes(mode)
        End Function
    End Class

    Public Class IWMPMedia
        Public Property duration As Double
    End Class

End Namespace
