Imports Microsoft.Win32

Public Class MainWindowTests

    <Fact>
    Public Sub StartsWithVersionAndShowsTheSettingsThatSaveSettingsStored()
        ' Controls are given non-default values, Save Settings is clicked, and then every control
        ' is changed again. After the reload and the form defaults are applied, the values must be
        ' the saved ones and not the later changes.
        Dim shown As Object() = Ui.Run(Function()
                                           Dim form As form_Encode360 = Ui.MainForm()
                                           Dim advanced As form_Advanced = Ui.Forms.form_Advanced
                                           form.comboBox_AutoScale.SelectedIndex = 9
                                           form.trackBar_Resolution.Value = 1
                                           advanced.comboBox_VideoCodec.SelectedIndex = 2
                                           advanced.comboBox_VideoMode.SelectedIndex = 3
                                           advanced.radioButton_BitRateCustom.Checked = True
                                           advanced.numericUpDown_VideoBitrate.Value = 1234
                                           advanced.comboBox_PreferredLanguage.SelectedIndex = 6
                                           advanced.checkBox_Subtitles.Checked = True
                                           ' The advanced window is opened through its link
                                           ' handler before its Save Settings button is clicked.
                                           Ui.CallPrivate(form, "linkLabel_AdvancedSettings_LinkClicked", Nothing, Nothing)
                                           advanced.button_SaveSettings.PerformClick()
                                           form.comboBox_AutoScale.SelectedIndex = 0
                                           form.trackBar_Resolution.Value = 3
                                           advanced.comboBox_VideoCodec.SelectedIndex = 0
                                           advanced.comboBox_VideoMode.SelectedIndex = 0
                                           advanced.radioButton_BitRateAuto.Checked = True
                                           advanced.numericUpDown_VideoBitrate.Value = 100
                                           advanced.comboBox_PreferredLanguage.SelectedIndex = 0
                                           advanced.checkBox_Subtitles.Checked = False
                                           ' Reload drops the unsaved changes made just above, so
                                           ' only what Save Settings stored can come back.
                                           Global.Encode360.My.Settings.Reload()
                                           subSupport_LoadFormDefaults()
                                           Return New Object() {form.Text, form.label_AppVersion.Text, form.comboBox_AutoScale.SelectedIndex, form.trackBar_Resolution.Value,
                                                                advanced.comboBox_VideoCodec.SelectedIndex, advanced.comboBox_VideoMode.SelectedIndex,
                                                                advanced.radioButton_BitRateCustom.Checked, advanced.numericUpDown_VideoBitrate.Value,
                                                                advanced.comboBox_PreferredLanguage.SelectedIndex, advanced.checkBox_Subtitles.Checked}
                                       End Function)
        ' 1234D is a Decimal because NumericUpDown.Value is Decimal; Object equality with an
        ' Integer 1234 would fail.
        Assert.Equal(New Object() {"Encode360", "2.03", 9, 1, 2, 3, True, 1234D, 6, True}, shown)
        ' The expected value is 20 pixels below the top of the primary screen's working area.
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Y + 20, Ui.FirstTop)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub MissingEncoderOffersTheDownload()
        ' The key is opened writable so that Version can be deleted and the encoder looks
        ' uninstalled.
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows Media\Encoder", True)
        Dim version As Object = key.GetValue("Version")
        key.DeleteValue("Version")
        Try
            Ui.Run(Sub() Ui.CallPrivate(Ui.MainForm(), "subSupport_CheckForComponents"))
        Finally
            ' Putting Version back in Finally restores the key even if the component check throws.
            key.SetValue("Version", version)
        End Try
        ' Two dialogs are expected, in order: the download offer, then the warning shown after it.
        Assert.Equal({"Windows Media Encoder does not seem to be installed. This is a required component of Encode360." & vbCrLf & "Do you want to download it now?",
                      "You may encounter problems with encoding!"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub AdvancedSettingsEnableRulesAndDevicePresets()
        Dim states As Boolean()() = Ui.Run(Function()
                                               Ui.MainForm()
                                               Dim advanced As form_Advanced = Ui.Forms.form_Advanced
                                               Dim result As New List(Of Boolean())
                                               ' Mode 4 enables the quality-based VBR controls,
                                               ' disables the bitrate controls, and leaves the
                                               ' force-quality audio box disabled and unchecked.
                                               advanced.comboBox_VideoMode.SelectedIndex = 4
                                               result.Add({advanced.numericUpDown_QualityBasedVBRVideoQuality.Enabled, advanced.comboBox_QualityBasedVBRAudioQuality.Enabled,
                                                           advanced.radioButton_BitRateAuto.Enabled, advanced.numericUpDown_VideoBitrate.Enabled,
                                                           advanced.checkBox_ForceQualVBRAudio.Enabled, advanced.checkBox_ForceQualVBRAudio.Checked})
                                               advanced.comboBox_VideoMode.SelectedIndex = 3
                                               ' Mode 3 with custom bitrate enables the video,
                                               ' audio and maximum video bitrate fields and
                                               ' disables the preset list.
                                               advanced.radioButton_BitRateCustom.Checked = True
                                               result.Add({advanced.numericUpDown_VideoBitrate.Enabled, advanced.comboBox_AudioBitrate.Enabled,
                                                           advanced.numericUpDown_MaxVideoBitrate.Enabled, advanced.comboBox_BitRateAuto.Enabled})
                                               ' Mode 1 disables the maximum video bitrate field.
                                               advanced.comboBox_VideoMode.SelectedIndex = 1
                                               result.Add({advanced.numericUpDown_MaxVideoBitrate.Enabled})
                                               ' Forcing quality-based audio enables the audio
                                               ' quality list and disables the audio bitrate list.
                                               advanced.checkBox_ForceQualVBRAudio.Checked = True
                                               result.Add({advanced.comboBox_QualityBasedVBRAudioQuality.Enabled, advanced.comboBox_AudioBitrate.Enabled})
                                               ' Going back to automatic bitrate enables the preset
                                               ' list again and disables the manual video bitrate.
                                               advanced.radioButton_BitRateAuto.Checked = True
                                               result.Add({advanced.comboBox_BitRateAuto.Enabled, advanced.numericUpDown_VideoBitrate.Enabled})
                                               Return result.ToArray()
                                           End Function)
        Assert.Equal(New Boolean()() {New Boolean() {True, True, False, False, False, False},
                                      New Boolean() {True, True, True, False},
                                      New Boolean() {False},
                                      New Boolean() {True, False},
                                      New Boolean() {True, False}}, states)

        Dim presets As Integer()() = Ui.Run(Function()
                                                Dim form As form_Encode360 = Ui.MainForm()
                                                Dim advanced As form_Advanced = Ui.Forms.form_Advanced
                                                ' Preset index 1 fills video bitrate 1000, audio
                                                ' bitrate index 11 and maximum 2000.
                                                advanced.comboBox_BitRateAuto.SelectedIndex = 1
                                                Dim wlan As Integer() = {CInt(advanced.numericUpDown_VideoBitrate.Value), advanced.comboBox_AudioBitrate.SelectedIndex, CInt(advanced.numericUpDown_MaxVideoBitrate.Value)}
                                                ' Preset index 3 also sets the codec, the
                                                ' two-channel audio box and automatic scaling, not
                                                ' only the bitrates.
                                                advanced.comboBox_BitRateAuto.SelectedIndex = 3
                                                Return {wlan, New Integer() {CInt(advanced.numericUpDown_VideoBitrate.Value), advanced.comboBox_AudioBitrate.SelectedIndex, CInt(advanced.numericUpDown_MaxVideoBitrate.Value),
                                                                             advanced.comboBox_VideoCodec.SelectedIndex, CInt(advanced.checkBox_Force2ChannelAudio.Checked), form.comboBox_AutoScale.SelectedIndex}}
                                            End Function)
        ' The -1 is CInt(True), because Visual Basic converts True to -1; it shows that the preset
        ' checked the force two-channel audio box.
        Assert.Equal(New Integer()() {New Integer() {1000, 11, 2000}, New Integer() {500, 11, 1500, 1, -1, 1}}, presets)
        ' A closing caused by Windows shutting down must not be cancelled by the advanced window's
        ' handler.
        Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        Ui.Run(Sub() Ui.CallPrivate(Ui.Forms.form_Advanced, "form_Advanced_FormClosing", Nothing, shutdown))
        Assert.False(shutdown.Cancel)
    End Sub

    <Fact>
    Public Sub LogoOpensTheAboutDialog()
        ' The logo's click handler is called directly, and the About window's title must be the
        ' only dialog.
        Ui.Run(Sub() Ui.CallPrivate(Ui.MainForm(), "pictureBox_Encode360Logo_Click", Nothing, EventArgs.Empty))
        Assert.Equal({"About Encode360"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub MinimisingHidesToTheTrayAndShowOrDoubleClickRestores()
        Dim states As Boolean() = Ui.Run(Function()
                                              Dim form As form_Encode360 = Ui.MainForm()
                                              Dim result As New List(Of Boolean)
                                              ' The minimise-and-restore round runs twice,
                                              ' restoring once through the tray menu's Show item
                                              ' and once through a tray icon double-click.
                                              For Each restore As Action In {Sub() form.toolStripMenuItem_NotifyIcon_Show.PerformClick(),
                                                                             Sub() Ui.CallPrivate(form, "notifyIcon_DoubleClick", form.notifyIcon, EventArgs.Empty)}
                                                  form.WindowState = FormWindowState.Minimized
                                                  Ui.Pump(Function() Not form.Visible)
                                                  result.AddRange({form.Visible, form.notifyIcon.Visible})
                                                  restore()
                                                  Ui.Pump(Function() form.WindowState = FormWindowState.Normal)
                                                  result.AddRange({form.Visible, form.notifyIcon.Visible, form.WindowState = FormWindowState.Normal})
                                              Next
                                              Return result.ToArray()
                                          End Function)
        ' Each round adds five values. After minimising, the window is hidden and the tray icon
        ' visible. After restoring, the window is visible, the icon hidden and the state Normal.
        Assert.Equal({False, True, True, False, True, False, True, True, False, True}, states)
    End Sub

    <Fact>
    Public Sub DebugInformationShowsTheLogCopiesItAndCloses()
        Dim result As Object() = Ui.Run(Function()
                                            Dim form As form_Encode360 = Ui.MainForm()
                                            ' Queueing a .txt file produces an "Ignored" log entry
                                            ' for the debug window to show.
                                            Ui.Queue(form, "notes.txt")
                                            Ui.CallPrivate(form, "linkLabel_DebugInformation_LinkClicked", Nothing, Nothing)
                                            Dim debug As form_DebugInfo = Ui.Forms.form_DebugInfo
                                            Dim visible As Boolean = debug.Visible
                                            debug.button_CopyToClipboard.PerformClick()
                                            Dim copied As String = Clipboard.GetText()
                                            debug.button_Close.PerformClick()
                                            ' The clipboard text is compared with the log box, so
                                            ' the check proves the copy held exactly the log. The
                                            ' text is read after Close.
                                            Return {visible, copied = debug.richTextBox_Logging.Text, debug.Visible, debug.richTextBox_Logging.Text}
                                        End Function)
        Assert.Equal(New Object() {True, True, False}, result.Take(3).ToArray())
        ' The log line starts with a bracketed prefix before the [INFO] tag, which the pattern's
        ' leading group matches.
        Assert.Matches("^\[[^\]]+\] \[INFO\] Support Events/subSupport_ListView_AddFiles: Ignored: notes.txt", CStr(result(3)))
        ' Copying shows exactly one confirmation dialog.
        Assert.Equal({"The clipboard has been populated with the debug information"}, Ui.Dialogs)
    End Sub

End Class
