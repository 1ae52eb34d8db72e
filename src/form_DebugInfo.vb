''' <summary>
''' A debug window that keeps its log scrolled to the newest text, copies the log to the clipboard
''' on request, and hides instead of closing so its log survives.
''' </summary>
Public Class form_DebugInfo

    Private Sub button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Close.Click
        Me.Hide()
    End Sub

    Private Sub button_CopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CopyToClipboard.Click
        ' In Visual Basic an empty string equals Nothing here, so an empty log skips both the copy
        ' and the message.
        If richTextBox_Logging.Text = Nothing Then
            'do nothing
        Else
            My.Computer.Clipboard.SetText(richTextBox_Logging.Text, System.Windows.Forms.TextDataFormat.Text)
            MsgBox("The clipboard has been populated with the debug information", MsgBoxStyle.Information, strAppTitle)
        End If
    End Sub

    Private Sub richTextBox_Logging_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles richTextBox_Logging.TextChanged
        ' The caret must sit at the end before ScrollToCaret, or the view would not follow newly
        ' appended text.
        richTextBox_Logging.SelectionStart = richTextBox_Logging.TextLength 'jump to end when new logging text gets added
        richTextBox_Logging.ScrollToCaret()
    End Sub

End Class
