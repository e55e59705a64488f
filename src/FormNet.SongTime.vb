' Draws a playback progress bar on the player control, optionally sways the stereo balance along a
' sine curve, and advances the lyric state. Position and duration come from the player;
' FindTimePoint picks the current lyric entry from the times in LrcHx, and the method then updates
' the shared fields LrcGch, gcjd, yxjf and gcxsjd.
Option Strict Off
Option Explicit On
Imports System.Web
Imports System
Imports WMPLib
Imports Microsoft.VisualBasic
Imports System.Management
Imports Microsoft.Win32
Imports System.Net.Sockets

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form


#Region "定义变量"


#End Region

#Region "定义窗体"

#Region "定时器"
    '显示播放进度、音乐飘移和歌词进度
    Private Sub GetSongTime()
        Dim t As Single
        t = MeNet.APlayer.Ctlcontrols.currentPosition
        Dim d As Integer
        d = MeNet.APlayer.currentMedia.duration
        Dim w As Integer
        ' Single division rounded into an Integer on assignment; e.g. t=30, d=120 and width 400
        ' give a 100-pixel bar. Before the media opens d is 0 and the bar stays empty.
        If d > 0 Then w = t / d * MeNet.APlayer.Width
        Dim gp As Graphics = MeNet.APlayer.CreateGraphics()
        ' The bar is 3 pixels high and starts at (6,5).
        gp.FillRectangle(Brushes.Blue, New Rectangle(6, 5, w, 3))
        gp.Dispose()
        If yyPy = True Then
            ' sdTime grows by 0.005 per call, so the balance swings with amplitude zfValue.
            sdTime += 0.005
            sdValue = zfValue * Math.Sin(jsdValue * sdTime) '计算偏移量
            MeNet.APlayer.settings.balance = sdValue '调整摆动平衡
        End If
        If CInt(t) = 1 Then clickJs = 1
        Dim gcr As String

        gcr = Nothing

        Dim pp As Integer

        If LrcHx IsNot Nothing Then
            Word.size = GetWordSize(LrcGch, New Font("幼圆", 20, FontStyle.Regular, GraphicsUnit.Pixel))
            gcjd += 50
            ' pp is still 0 here.
            pp = FindTimePoint(t, LrcHx, pp)
            If pp > -1 Then
                gcr = LrcGc(pp)
                ' If there is no ">", InStr gives 0 and the whole text is kept.
                gcr = Mid(gcr, InStr(gcr, ">") + 1)
                If pp + 1 < LrcGc.Length - 1 Then
                    yxjf = LrcHx(pp + 1) - LrcHx(pp)
                Else
                    yxjf = 20
                End If
                If LrcBj(pp) = "0" Then LrcBj(pp) = "1"
                If gcr <> LrcGch Then
                    LrcGch = gcr
                    ' gcjd grows by 50 per call and restarts when the text changes.
                    gcjd = 0
                End If
                ' For example, gcjd=500 and yxjf=5 give 500/1800, about 0.28.
                gcxsjd = gcjd / (yxjf * 360)
            End If
        End If
    End Sub

#End Region

#End Region

End Class
