Option Explicit On
Option Strict On
Imports System.Windows.Forms

Public Class form_PostView

#Region "Form Events"

    Private Sub form_PostView_FormClosing(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                     Handles Me.FormClosing

        'Initialise error catching variable
        Dim strDebugSource As String = "Form Events/form_PostView_FormClosing"

        'Log event
        subSupport_LogDebugInfo("[INFO] " & strDebugSource & ": Event Raised", False)

        'Hide the form instead of closing it
        e.Cancel = (e.CloseReason = CloseReason.UserClosing)
        ' Cancelling means the form is never disposed here, so it can be shown again. Only a user's
        ' close is cancelled, so an application exit or a system shutdown goes ahead.
        Me.Hide()
        'Stop the preview
        objEncoder.PostViewStop()

    End Sub

#End Region

End Class
