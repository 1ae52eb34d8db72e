''' <summary>
''' Fills the title and version labels from strAppTitle and strAppVersion on load, and on a click of
''' the picture starts strPayPalURL through Process.Start, logging the event and any exception's
''' message instead of letting the exception escape.
''' </summary>
Public Class form_About

    Private Sub form_About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        label_AppTitle.Text = strAppTitle
        label_AppVersion.Text = "Version " & strAppVersion
    End Sub

    Private Sub pictureBox_Paypal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictureBox_Paypal.Click
        Dim strCurrentMethod As String = "Form Events/pictureBox_Paypal_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        Try
            Process.Start(strPayPalURL)
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
        End Try
    End Sub

End Class
