Public Class form_Advanced

    Private Sub button_SaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SaveSettings.Click
        Dim strCurrentMethod As String = "Form Events/button_SaveSettings_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        subSupport_SaveFormDefaults()
        Me.Visible = False
    End Sub

    Private Sub comboBox_BitRateAuto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboBox_BitRateAuto.SelectedIndexChanged
        Dim strCurrentMethod As String = "Form Events/comboBox_BitRateAuto_SelectedIndexChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        'Select Case Auto Bitrate Combobox Item chosen, then take its value and assign it to the appropriate targets.
        Select Case comboBox_BitRateAuto.SelectedIndex
            ' A SelectedIndex of -1 matches no case, so nothing is changed.
            Case Is = 0
                'For LAN viewing on the XBOX, select highest quality possible
                numericUpDown_VideoBitrate.Value = 3000
                ' Audio indexes follow the comboBox_AudioBitrate item order: 9 is "192", 10 is
                ' "160" and 11 is "128".
                comboBox_AudioBitrate.SelectedIndex = 9
                ' Values must stay within the NumericUpDown range of 0 to 20000 set in the
                ' designer.
                numericUpDown_MaxVideoBitrate.Value = 5000
            Case Is = 1
                'For 802.11b viewing, select relatively low quality
                numericUpDown_VideoBitrate.Value = 1000
                comboBox_AudioBitrate.SelectedIndex = 11
                numericUpDown_MaxVideoBitrate.Value = 2000
            Case Is = 2
                'For 802.11g viewing, select a good medium quality
                numericUpDown_VideoBitrate.Value = 2500
                comboBox_AudioBitrate.SelectedIndex = 10
                numericUpDown_MaxVideoBitrate.Value = 4000
            ' Unlike the other targets, this also sets the codec to index 1 (WMV9), forces the
            ' downmix and changes the main form's scaling. Choosing another target later does not
            ' undo these.
            Case Is = 3
                'For Zune viewing, select a low quality
                comboBox_VideoCodec.SelectedIndex = 1
                'Zune does not support 5.1 audio
                checkBox_Force2ChannelAudio.Checked = True
                'Automatically change form_Encode360 autoscale setting so that it is playable on the Zune
                My.Forms.form_Encode360.comboBox_AutoScale.SelectedIndex = 1
                numericUpDown_VideoBitrate.Value = 500
                comboBox_AudioBitrate.SelectedIndex = 11
                numericUpDown_MaxVideoBitrate.Value = 1500
        End Select
    End Sub

    ''' <summary>
    ''' This also handles EnabledChanged, so disabling the mode combo leaves every bitrate and
    ''' quality control disabled.
    ''' </summary>
    Private Sub comboBox_VideoMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboBox_VideoMode.EnabledChanged, comboBox_VideoMode.SelectedIndexChanged
        Dim strCurrentMethod As String = "Form Events/comboBox_VideoMode_SelectedIndexChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        'First disable everything, then enable based on the selected setting 
        numericUpDown_QualityBasedVBRVideoQuality.Enabled = False
        comboBox_QualityBasedVBRAudioQuality.Enabled = False
        radioButton_BitRateAuto.Enabled = False
        comboBox_BitRateAuto.Enabled = False
        radioButton_BitRateCustom.Enabled = False
        numericUpDown_VideoBitrate.Enabled = False
        comboBox_AudioBitrate.Enabled = False
        numericUpDown_MaxVideoBitrate.Enabled = False

        'Only change setting when Mode is enabled (Usually when local settings are to be saved to file)
        'Select the appropriate encoding mode chosen
        If comboBox_VideoMode.Enabled = True Then
            ' Index 4 is "Quality Based VBR (1-Pass)" in the designer item list.
            If comboBox_VideoMode.SelectedIndex = 4 Then
                checkBox_ForceQualVBRAudio.Enabled = False
                ' Unchecking runs checkBox_ForceQualVBRAudio_CheckedChanged, which disables the
                ' audio quality combo, so it must be re-enabled after this line.
                checkBox_ForceQualVBRAudio.Checked = False
                numericUpDown_QualityBasedVBRVideoQuality.Enabled = True
                comboBox_QualityBasedVBRAudioQuality.Enabled = True
            Else
                checkBox_ForceQualVBRAudio.Enabled = True
                ' Re-enabling the radio buttons raises their EnabledChanged handlers, which
                ' re-apply the state of whichever one is checked. The quality audio combo follows
                ' the forced quality audio box.
                radioButton_BitRateAuto.Enabled = True
                radioButton_BitRateCustom.Enabled = True
                comboBox_QualityBasedVBRAudioQuality.Enabled = checkBox_ForceQualVBRAudio.Checked
            End If
        End If
    End Sub

    Private Sub form_Advanced_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strCurrentMethod As String = "Form Events/form_Advanced_FormClosing"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        ' Cancelling the close and hiding keeps this one form instance alive, so its control
        ' values survive until it is shown again. Only a user's close is cancelled, so an
        ' application exit or a system shutdown goes ahead.
        e.Cancel = (e.CloseReason = CloseReason.UserClosing)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Handling EnabledChanged lets the checked radio button restore its controls after the mode
    ''' handler has disabled them.
    ''' </summary>
    Private Sub radioButton_BitRateAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioButton_BitRateAuto.EnabledChanged, radioButton_BitRateAuto.CheckedChanged
        Dim strCurrentMethod As String = "Form Events/radioButton_BitRateAuto_CheckedChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        If radioButton_BitRateAuto.Enabled = True And radioButton_BitRateAuto.Checked = True Then
            numericUpDown_VideoBitrate.Enabled = False
            comboBox_AudioBitrate.Enabled = False
            numericUpDown_MaxVideoBitrate.Enabled = False
            comboBox_BitRateAuto.Enabled = True
        End If
    End Sub

    Private Sub radioButton_BitRateCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioButton_BitRateCustom.EnabledChanged, radioButton_BitRateCustom.CheckedChanged
        Dim strCurrentMethod As String = "Form Events/radioButton_BitRateCustom_CheckedChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        If radioButton_BitRateCustom.Enabled = True And radioButton_BitRateCustom.Checked = True Then
            numericUpDown_VideoBitrate.Enabled = True
            ' Forced quality audio leaves the fixed audio bitrate off.
            comboBox_AudioBitrate.Enabled = Not checkBox_ForceQualVBRAudio.Checked
            'The below tasks are only checked in the case of custom bitrate selection
            'Individually change setting when Mode is enabled (Usually when local settings are to be saved to file)
            'Max Video Bitrate is only enabled in peak-based VBR
            If comboBox_VideoMode.SelectedIndex = 3 Then
                numericUpDown_MaxVideoBitrate.Enabled = True
            End If
            comboBox_BitRateAuto.Enabled = False
        End If
    End Sub

    Private Sub checkBox_ForceQualVBRAudio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_ForceQualVBRAudio.CheckedChanged
        ' Quality based audio and a fixed audio bitrate are exclusive, so only one of the two
        ' audio combos is enabled.
        If checkBox_ForceQualVBRAudio.Checked = True Then
            comboBox_QualityBasedVBRAudioQuality.Enabled = True
            comboBox_AudioBitrate.Enabled = False
        Else
            comboBox_QualityBasedVBRAudioQuality.Enabled = False
            ' The fixed audio bitrate is set only by hand: custom bitrate, in a mode that offers it.
            comboBox_AudioBitrate.Enabled = radioButton_BitRateCustom.Enabled And radioButton_BitRateCustom.Checked
        End If
    End Sub
End Class
