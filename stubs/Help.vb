' Stand-in for Help.ShowPopup of Windows Forms, which shows nothing under Mono. The popup is a
' small borderless window with the text at the given screen point; a click on it, or leaving
' it, closes it.
Namespace Global.System.Windows.Forms

    Public Class Help
        Public Shared Sub ShowPopup(ByVal parent As Control, ByVal caption As String, ByVal location As Point)
            Dim popup As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual,
                .Location = location, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ShowInTaskbar = False,
                .BackColor = SystemColors.Info}
            ' Mono's AutoSize label takes one line for each line of the caption, however long, so the
            ' label is given the height of the caption wrapped at 400 pixels.
            Dim text As New Label With {.Text = caption, .Padding = New Padding(6)}
            text.Size = TextRenderer.MeasureText(caption, text.Font, New Size(400 - text.Padding.Horizontal, 0), TextFormatFlags.WordBreak) + text.Padding.Size
            popup.Controls.Add(text)
            AddHandler text.Click, Sub() popup.Close()
            AddHandler popup.Deactivate, Sub() popup.Close()
            popup.Show(parent)
        End Sub
    End Class

End Namespace
