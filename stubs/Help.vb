' Stand-in for Help.ShowPopup of Windows Forms, which shows nothing under Mono. The popup is a
' small borderless window with the text at the given screen point; a click on it, or leaving
' it, closes it.
Namespace Global.System.Windows.Forms

    Public Class Help
        Public Shared Sub ShowPopup(ByVal parent As Control, ByVal caption As String, ByVal location As Point)
            Dim popup As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual,
                .Location = location, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .ShowInTaskbar = False,
                .BackColor = SystemColors.Info}
            Dim text As New Label With {.Text = caption, .AutoSize = True, .Padding = New Padding(6), .MaximumSize = New Size(400, 0)}
            popup.Controls.Add(text)
            AddHandler text.Click, Sub() popup.Close()
            AddHandler popup.Deactivate, Sub() popup.Close()
            popup.Show(parent)
        End Sub
    End Class

End Namespace
