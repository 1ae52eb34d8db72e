<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_Advanced
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_Advanced))
        Me.groupBox_QualityBasedVBROptions = New System.Windows.Forms.GroupBox()
        Me.comboBox_QualityBasedVBRAudioQuality = New System.Windows.Forms.ComboBox()
        Me.labelStatic_QualityBasedVBRAudioQuality = New System.Windows.Forms.Label()
        Me.labelStatic_QualityBasedVBRVideoQuality = New System.Windows.Forms.Label()
        Me.numericUpDown_QualityBasedVBRVideoQuality = New System.Windows.Forms.NumericUpDown()
        Me.labelStatic_VideoCodec = New System.Windows.Forms.Label()
        Me.comboBox_VideoCodec = New System.Windows.Forms.ComboBox()
        Me.button_SaveSettings = New System.Windows.Forms.Button()
        Me.labelStatic_VideoMode = New System.Windows.Forms.Label()
        Me.comboBox_VideoMode = New System.Windows.Forms.ComboBox()
        Me.groupBox_VideoInformation = New System.Windows.Forms.GroupBox()
        Me.labelStatic_InputVideoCodec = New System.Windows.Forms.Label()
        Me.label_InputVideoCodec = New System.Windows.Forms.Label()
        Me.labelStatic_InputVideoBitrate = New System.Windows.Forms.Label()
        Me.label_InputVideoBitrate = New System.Windows.Forms.Label()
        Me.labelStatic_InputVideoDuration = New System.Windows.Forms.Label()
        Me.label_InputVideoResolution = New System.Windows.Forms.Label()
        Me.label_InputVideoDuration = New System.Windows.Forms.Label()
        Me.label_OutputVideoResolution = New System.Windows.Forms.Label()
        Me.labelStatic_OutputVideoResolution = New System.Windows.Forms.Label()
        Me.labelStatic_InputVideoResolution = New System.Windows.Forms.Label()
        Me.groupBox_BitrateOptions = New System.Windows.Forms.GroupBox()
        Me.labelStatic_MaxVideoBitrate = New System.Windows.Forms.Label()
        Me.comboBox_AudioBitrate = New System.Windows.Forms.ComboBox()
        Me.numericUpDown_MaxVideoBitrate = New System.Windows.Forms.NumericUpDown()
        Me.labelStatic_AudioBitrate = New System.Windows.Forms.Label()
        Me.labelStatic_VideoBitrate = New System.Windows.Forms.Label()
        Me.numericUpDown_VideoBitrate = New System.Windows.Forms.NumericUpDown()
        Me.radioButton_BitRateAuto = New System.Windows.Forms.RadioButton()
        Me.radioButton_BitRateCustom = New System.Windows.Forms.RadioButton()
        Me.comboBox_BitRateAuto = New System.Windows.Forms.ComboBox()
        Me.checkBox_ForceQualVBRAudio = New System.Windows.Forms.CheckBox()
        Me.checkBox_Force2ChannelAudio = New System.Windows.Forms.CheckBox()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.labelStatic_PreferredLanguage = New System.Windows.Forms.Label()
        Me.comboBox_PreferredLanguage = New System.Windows.Forms.ComboBox()
        Me.checkBox_Subtitles = New System.Windows.Forms.CheckBox()
        Me.groupBox_AudioInformation = New System.Windows.Forms.GroupBox()
        Me.labelStatic_InputAudioCodec = New System.Windows.Forms.Label()
        Me.label_InputAudioCodec = New System.Windows.Forms.Label()
        Me.labelStatic_InputAudioBitrate = New System.Windows.Forms.Label()
        Me.label_InputAudioBitrate = New System.Windows.Forms.Label()
        Me.labelStatic_InputAudioChannels = New System.Windows.Forms.Label()
        Me.label_InputAudioChannels = New System.Windows.Forms.Label()
        Me.groupBox_QualityBasedVBROptions.SuspendLayout()
        CType(Me.numericUpDown_QualityBasedVBRVideoQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox_VideoInformation.SuspendLayout()
        Me.groupBox_BitrateOptions.SuspendLayout()
        CType(Me.numericUpDown_MaxVideoBitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numericUpDown_VideoBitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox_AudioInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox_QualityBasedVBROptions
        '
        Me.groupBox_QualityBasedVBROptions.Controls.Add(Me.comboBox_QualityBasedVBRAudioQuality)
        Me.groupBox_QualityBasedVBROptions.Controls.Add(Me.labelStatic_QualityBasedVBRAudioQuality)
        Me.groupBox_QualityBasedVBROptions.Controls.Add(Me.labelStatic_QualityBasedVBRVideoQuality)
        Me.groupBox_QualityBasedVBROptions.Controls.Add(Me.numericUpDown_QualityBasedVBRVideoQuality)
        Me.groupBox_QualityBasedVBROptions.Location = New System.Drawing.Point(12, 65)
        Me.groupBox_QualityBasedVBROptions.Name = "groupBox_QualityBasedVBROptions"
        Me.groupBox_QualityBasedVBROptions.Size = New System.Drawing.Size(211, 80)
        Me.groupBox_QualityBasedVBROptions.TabIndex = 27
        Me.groupBox_QualityBasedVBROptions.TabStop = False
        Me.groupBox_QualityBasedVBROptions.Text = "Quality Based VBR Options"
        '
        'comboBox_QualityBasedVBRAudioQuality
        '
        Me.comboBox_QualityBasedVBRAudioQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_QualityBasedVBRAudioQuality.FormattingEnabled = True
        Me.comboBox_QualityBasedVBRAudioQuality.Items.AddRange(New Object() {"98", "90", "75", "50", "25", "10"})
        Me.comboBox_QualityBasedVBRAudioQuality.Location = New System.Drawing.Point(142, 49)
        Me.comboBox_QualityBasedVBRAudioQuality.Name = "comboBox_QualityBasedVBRAudioQuality"
        Me.comboBox_QualityBasedVBRAudioQuality.Size = New System.Drawing.Size(59, 21)
        Me.comboBox_QualityBasedVBRAudioQuality.TabIndex = 38
        '
        'labelStatic_QualityBasedVBRAudioQuality
        '
        Me.labelStatic_QualityBasedVBRAudioQuality.AutoSize = True
        Me.labelStatic_QualityBasedVBRAudioQuality.Location = New System.Drawing.Point(7, 52)
        Me.labelStatic_QualityBasedVBRAudioQuality.Name = "labelStatic_QualityBasedVBRAudioQuality"
        Me.labelStatic_QualityBasedVBRAudioQuality.Size = New System.Drawing.Size(93, 13)
        Me.labelStatic_QualityBasedVBRAudioQuality.TabIndex = 35
        Me.labelStatic_QualityBasedVBRAudioQuality.Text = "Audio Quality %:"
        '
        'labelStatic_QualityBasedVBRVideoQuality
        '
        Me.labelStatic_QualityBasedVBRVideoQuality.AutoSize = True
        Me.labelStatic_QualityBasedVBRVideoQuality.Location = New System.Drawing.Point(6, 23)
        Me.labelStatic_QualityBasedVBRVideoQuality.Name = "labelStatic_QualityBasedVBRVideoQuality"
        Me.labelStatic_QualityBasedVBRVideoQuality.Size = New System.Drawing.Size(92, 13)
        Me.labelStatic_QualityBasedVBRVideoQuality.TabIndex = 37
        Me.labelStatic_QualityBasedVBRVideoQuality.Text = "Video Quality %:"
        '
        'numericUpDown_QualityBasedVBRVideoQuality
        '
        Me.numericUpDown_QualityBasedVBRVideoQuality.Enabled = False
        Me.numericUpDown_QualityBasedVBRVideoQuality.Location = New System.Drawing.Point(142, 21)
        Me.numericUpDown_QualityBasedVBRVideoQuality.Name = "numericUpDown_QualityBasedVBRVideoQuality"
        Me.numericUpDown_QualityBasedVBRVideoQuality.Size = New System.Drawing.Size(59, 22)
        Me.numericUpDown_QualityBasedVBRVideoQuality.TabIndex = 28
        '
        'labelStatic_VideoCodec
        '
        Me.labelStatic_VideoCodec.AutoSize = True
        Me.labelStatic_VideoCodec.Location = New System.Drawing.Point(9, 15)
        Me.labelStatic_VideoCodec.Name = "labelStatic_VideoCodec"
        Me.labelStatic_VideoCodec.Size = New System.Drawing.Size(42, 13)
        Me.labelStatic_VideoCodec.TabIndex = 14
        Me.labelStatic_VideoCodec.Text = "Codec:"
        '
        'comboBox_VideoCodec
        '
        Me.comboBox_VideoCodec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_VideoCodec.FormattingEnabled = True
        Me.comboBox_VideoCodec.Items.AddRange(New Object() {"(WMV8) Good / Fast", "(WMV9) Better / Slower", "(WVC1) Best / Slowest"})
        Me.comboBox_VideoCodec.Location = New System.Drawing.Point(58, 11)
        Me.comboBox_VideoCodec.Name = "comboBox_VideoCodec"
        Me.comboBox_VideoCodec.Size = New System.Drawing.Size(165, 21)
        Me.comboBox_VideoCodec.TabIndex = 13
        Me.toolTip.SetToolTip(Me.comboBox_VideoCodec, resources.GetString("comboBox_VideoCodec.ToolTip"))
        '
        'button_SaveSettings
        '
        Me.button_SaveSettings.Location = New System.Drawing.Point(356, 308)
        Me.button_SaveSettings.Name = "button_SaveSettings"
        Me.button_SaveSettings.Size = New System.Drawing.Size(92, 23)
        Me.button_SaveSettings.TabIndex = 32
        Me.button_SaveSettings.Text = "&Save Settings"
        Me.toolTip.SetToolTip(Me.button_SaveSettings, "Saves the currently selected settings for future use")
        Me.button_SaveSettings.UseVisualStyleBackColor = True
        '
        'labelStatic_VideoMode
        '
        Me.labelStatic_VideoMode.AutoSize = True
        Me.labelStatic_VideoMode.Location = New System.Drawing.Point(9, 41)
        Me.labelStatic_VideoMode.Name = "labelStatic_VideoMode"
        Me.labelStatic_VideoMode.Size = New System.Drawing.Size(40, 13)
        Me.labelStatic_VideoMode.TabIndex = 39
        Me.labelStatic_VideoMode.Text = "Mode:"
        '
        'comboBox_VideoMode
        '
        Me.comboBox_VideoMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_VideoMode.FormattingEnabled = True
        Me.comboBox_VideoMode.Items.AddRange(New Object() {"CBR (1-Pass)", "CBR (2-Pass)", "BitRate Based VBR (2-Pass)", "Peak Based VBR (2-Pass)", "Quality Based VBR (1-Pass)"})
        Me.comboBox_VideoMode.Location = New System.Drawing.Point(58, 38)
        Me.comboBox_VideoMode.Name = "comboBox_VideoMode"
        Me.comboBox_VideoMode.Size = New System.Drawing.Size(165, 21)
        Me.comboBox_VideoMode.TabIndex = 38
        Me.toolTip.SetToolTip(Me.comboBox_VideoMode, "Changes the encoding method." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1-Pass modes are usually slightly lower quality" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2-Pass modes are usually slightly b" & _
                    "etter quality but take twice as long to encode")
        '
        'groupBox_VideoInformation
        '
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_InputVideoCodec)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_InputVideoCodec)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_InputVideoBitrate)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_InputVideoBitrate)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_InputVideoDuration)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_InputVideoResolution)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_InputVideoDuration)
        Me.groupBox_VideoInformation.Controls.Add(Me.label_OutputVideoResolution)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_OutputVideoResolution)
        Me.groupBox_VideoInformation.Controls.Add(Me.labelStatic_InputVideoResolution)
        Me.groupBox_VideoInformation.Location = New System.Drawing.Point(229, 11)
        Me.groupBox_VideoInformation.Name = "groupBox_VideoInformation"
        Me.groupBox_VideoInformation.Size = New System.Drawing.Size(219, 109)
        Me.groupBox_VideoInformation.TabIndex = 40
        Me.groupBox_VideoInformation.TabStop = False
        Me.groupBox_VideoInformation.Text = "Video Information"
        '
        'labelStatic_InputVideoCodec
        '
        Me.labelStatic_InputVideoCodec.AutoSize = True
        Me.labelStatic_InputVideoCodec.Location = New System.Drawing.Point(5, 18)
        Me.labelStatic_InputVideoCodec.Name = "labelStatic_InputVideoCodec"
        Me.labelStatic_InputVideoCodec.Size = New System.Drawing.Size(39, 13)
        Me.labelStatic_InputVideoCodec.TabIndex = 39
        Me.labelStatic_InputVideoCodec.Text = "Codec"
        '
        'label_InputVideoCodec
        '
        Me.label_InputVideoCodec.AutoSize = True
        Me.label_InputVideoCodec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputVideoCodec.Location = New System.Drawing.Point(91, 18)
        Me.label_InputVideoCodec.Name = "label_InputVideoCodec"
        Me.label_InputVideoCodec.Size = New System.Drawing.Size(0, 13)
        Me.label_InputVideoCodec.TabIndex = 40
        '
        'labelStatic_InputVideoBitrate
        '
        Me.labelStatic_InputVideoBitrate.AutoSize = True
        Me.labelStatic_InputVideoBitrate.Location = New System.Drawing.Point(5, 54)
        Me.labelStatic_InputVideoBitrate.Name = "labelStatic_InputVideoBitrate"
        Me.labelStatic_InputVideoBitrate.Size = New System.Drawing.Size(41, 13)
        Me.labelStatic_InputVideoBitrate.TabIndex = 37
        Me.labelStatic_InputVideoBitrate.Text = "Bitrate"
        '
        'label_InputVideoBitrate
        '
        Me.label_InputVideoBitrate.AutoSize = True
        Me.label_InputVideoBitrate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputVideoBitrate.Location = New System.Drawing.Point(91, 54)
        Me.label_InputVideoBitrate.Name = "label_InputVideoBitrate"
        Me.label_InputVideoBitrate.Size = New System.Drawing.Size(0, 13)
        Me.label_InputVideoBitrate.TabIndex = 38
        '
        'labelStatic_InputVideoDuration
        '
        Me.labelStatic_InputVideoDuration.AutoSize = True
        Me.labelStatic_InputVideoDuration.Location = New System.Drawing.Point(5, 36)
        Me.labelStatic_InputVideoDuration.Name = "labelStatic_InputVideoDuration"
        Me.labelStatic_InputVideoDuration.Size = New System.Drawing.Size(53, 13)
        Me.labelStatic_InputVideoDuration.TabIndex = 16
        Me.labelStatic_InputVideoDuration.Text = "Duration"
        '
        'label_InputVideoResolution
        '
        Me.label_InputVideoResolution.AutoSize = True
        Me.label_InputVideoResolution.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputVideoResolution.Location = New System.Drawing.Point(91, 72)
        Me.label_InputVideoResolution.Name = "label_InputVideoResolution"
        Me.label_InputVideoResolution.Size = New System.Drawing.Size(0, 13)
        Me.label_InputVideoResolution.TabIndex = 8
        '
        'label_InputVideoDuration
        '
        Me.label_InputVideoDuration.AutoSize = True
        Me.label_InputVideoDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputVideoDuration.Location = New System.Drawing.Point(91, 36)
        Me.label_InputVideoDuration.Name = "label_InputVideoDuration"
        Me.label_InputVideoDuration.Size = New System.Drawing.Size(0, 13)
        Me.label_InputVideoDuration.TabIndex = 17
        '
        'label_OutputVideoResolution
        '
        Me.label_OutputVideoResolution.AutoSize = True
        Me.label_OutputVideoResolution.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_OutputVideoResolution.Location = New System.Drawing.Point(91, 90)
        Me.label_OutputVideoResolution.Name = "label_OutputVideoResolution"
        Me.label_OutputVideoResolution.Size = New System.Drawing.Size(0, 13)
        Me.label_OutputVideoResolution.TabIndex = 36
        '
        'labelStatic_OutputVideoResolution
        '
        Me.labelStatic_OutputVideoResolution.AutoSize = True
        Me.labelStatic_OutputVideoResolution.Location = New System.Drawing.Point(5, 90)
        Me.labelStatic_OutputVideoResolution.Name = "labelStatic_OutputVideoResolution"
        Me.labelStatic_OutputVideoResolution.Size = New System.Drawing.Size(45, 13)
        Me.labelStatic_OutputVideoResolution.TabIndex = 34
        Me.labelStatic_OutputVideoResolution.Text = "Output"
        '
        'labelStatic_InputVideoResolution
        '
        Me.labelStatic_InputVideoResolution.AutoSize = True
        Me.labelStatic_InputVideoResolution.Location = New System.Drawing.Point(5, 72)
        Me.labelStatic_InputVideoResolution.Name = "labelStatic_InputVideoResolution"
        Me.labelStatic_InputVideoResolution.Size = New System.Drawing.Size(35, 13)
        Me.labelStatic_InputVideoResolution.TabIndex = 2
        Me.labelStatic_InputVideoResolution.Text = "Input"
        '
        'groupBox_BitrateOptions
        '
        Me.groupBox_BitrateOptions.Controls.Add(Me.labelStatic_MaxVideoBitrate)
        Me.groupBox_BitrateOptions.Controls.Add(Me.comboBox_AudioBitrate)
        Me.groupBox_BitrateOptions.Controls.Add(Me.numericUpDown_MaxVideoBitrate)
        Me.groupBox_BitrateOptions.Controls.Add(Me.labelStatic_AudioBitrate)
        Me.groupBox_BitrateOptions.Controls.Add(Me.labelStatic_VideoBitrate)
        Me.groupBox_BitrateOptions.Controls.Add(Me.numericUpDown_VideoBitrate)
        Me.groupBox_BitrateOptions.Location = New System.Drawing.Point(9, 224)
        Me.groupBox_BitrateOptions.Name = "groupBox_BitrateOptions"
        Me.groupBox_BitrateOptions.Size = New System.Drawing.Size(214, 107)
        Me.groupBox_BitrateOptions.TabIndex = 38
        Me.groupBox_BitrateOptions.TabStop = False
        Me.groupBox_BitrateOptions.Text = "Average Bitrate"
        '
        'labelStatic_MaxVideoBitrate
        '
        Me.labelStatic_MaxVideoBitrate.AutoSize = True
        Me.labelStatic_MaxVideoBitrate.Location = New System.Drawing.Point(6, 51)
        Me.labelStatic_MaxVideoBitrate.Name = "labelStatic_MaxVideoBitrate"
        Me.labelStatic_MaxVideoBitrate.Size = New System.Drawing.Size(133, 13)
        Me.labelStatic_MaxVideoBitrate.TabIndex = 37
        Me.labelStatic_MaxVideoBitrate.Text = "Max Video Bitrate (KB/S):"
        '
        'comboBox_AudioBitrate
        '
        Me.comboBox_AudioBitrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_AudioBitrate.FormattingEnabled = True
        Me.comboBox_AudioBitrate.Items.AddRange(New Object() {"1141.2", "768", "705.6", "640", "440", "384", "352.8", "320", "256", "192", "160", "128", "96", "80", "64", "48", "40", "32", "22", "20", "17", "16", "12", "10", "8", "6", "5", "4"})
        Me.comboBox_AudioBitrate.Location = New System.Drawing.Point(145, 77)
        Me.comboBox_AudioBitrate.Name = "comboBox_AudioBitrate"
        Me.comboBox_AudioBitrate.Size = New System.Drawing.Size(59, 21)
        Me.comboBox_AudioBitrate.TabIndex = 39
        '
        'numericUpDown_MaxVideoBitrate
        '
        Me.numericUpDown_MaxVideoBitrate.Enabled = False
        Me.numericUpDown_MaxVideoBitrate.Location = New System.Drawing.Point(145, 49)
        Me.numericUpDown_MaxVideoBitrate.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.numericUpDown_MaxVideoBitrate.Name = "numericUpDown_MaxVideoBitrate"
        Me.numericUpDown_MaxVideoBitrate.Size = New System.Drawing.Size(59, 22)
        Me.numericUpDown_MaxVideoBitrate.TabIndex = 28
        '
        'labelStatic_AudioBitrate
        '
        Me.labelStatic_AudioBitrate.AutoSize = True
        Me.labelStatic_AudioBitrate.Location = New System.Drawing.Point(6, 80)
        Me.labelStatic_AudioBitrate.Name = "labelStatic_AudioBitrate"
        Me.labelStatic_AudioBitrate.Size = New System.Drawing.Size(110, 13)
        Me.labelStatic_AudioBitrate.TabIndex = 35
        Me.labelStatic_AudioBitrate.Text = "Audio Bitrate (KB/S):"
        '
        'labelStatic_VideoBitrate
        '
        Me.labelStatic_VideoBitrate.AutoSize = True
        Me.labelStatic_VideoBitrate.Location = New System.Drawing.Point(6, 23)
        Me.labelStatic_VideoBitrate.Name = "labelStatic_VideoBitrate"
        Me.labelStatic_VideoBitrate.Size = New System.Drawing.Size(109, 13)
        Me.labelStatic_VideoBitrate.TabIndex = 37
        Me.labelStatic_VideoBitrate.Text = "Video Bitrate (KB/S):"
        '
        'numericUpDown_VideoBitrate
        '
        Me.numericUpDown_VideoBitrate.Enabled = False
        Me.numericUpDown_VideoBitrate.Location = New System.Drawing.Point(145, 21)
        Me.numericUpDown_VideoBitrate.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.numericUpDown_VideoBitrate.Name = "numericUpDown_VideoBitrate"
        Me.numericUpDown_VideoBitrate.Size = New System.Drawing.Size(59, 22)
        Me.numericUpDown_VideoBitrate.TabIndex = 28
        '
        'radioButton_BitRateAuto
        '
        Me.radioButton_BitRateAuto.AutoSize = True
        Me.radioButton_BitRateAuto.Checked = True
        Me.radioButton_BitRateAuto.Enabled = False
        Me.radioButton_BitRateAuto.Location = New System.Drawing.Point(12, 151)
        Me.radioButton_BitRateAuto.Name = "radioButton_BitRateAuto"
        Me.radioButton_BitRateAuto.Size = New System.Drawing.Size(159, 17)
        Me.radioButton_BitRateAuto.TabIndex = 41
        Me.radioButton_BitRateAuto.TabStop = True
        Me.radioButton_BitRateAuto.Text = "Set bitrate for viewing on:"
        Me.radioButton_BitRateAuto.UseVisualStyleBackColor = True
        '
        'radioButton_BitRateCustom
        '
        Me.radioButton_BitRateCustom.AutoSize = True
        Me.radioButton_BitRateCustom.Enabled = False
        Me.radioButton_BitRateCustom.Location = New System.Drawing.Point(12, 201)
        Me.radioButton_BitRateCustom.Name = "radioButton_BitRateCustom"
        Me.radioButton_BitRateCustom.Size = New System.Drawing.Size(130, 17)
        Me.radioButton_BitRateCustom.TabIndex = 42
        Me.radioButton_BitRateCustom.Text = "Manually set bitrate:"
        Me.radioButton_BitRateCustom.UseVisualStyleBackColor = True
        '
        'comboBox_BitRateAuto
        '
        Me.comboBox_BitRateAuto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_BitRateAuto.Enabled = False
        Me.comboBox_BitRateAuto.FormattingEnabled = True
        Me.comboBox_BitRateAuto.Items.AddRange(New Object() {"X-Box 360 over LAN", "X-Box 360 over WLAN 802.11b", "X-Box 360 over WLAN 802.11g", "Zune"})
        Me.comboBox_BitRateAuto.Location = New System.Drawing.Point(12, 174)
        Me.comboBox_BitRateAuto.Name = "comboBox_BitRateAuto"
        Me.comboBox_BitRateAuto.Size = New System.Drawing.Size(201, 21)
        Me.comboBox_BitRateAuto.TabIndex = 43
        Me.toolTip.SetToolTip(Me.comboBox_BitRateAuto, "Automatically selects the best bitrate settings for the device types listed")
        '
        'checkBox_ForceQualVBRAudio
        '
        Me.checkBox_ForceQualVBRAudio.AutoSize = True
        Me.checkBox_ForceQualVBRAudio.Location = New System.Drawing.Point(229, 256)
        Me.checkBox_ForceQualVBRAudio.Name = "checkBox_ForceQualVBRAudio"
        Me.checkBox_ForceQualVBRAudio.Size = New System.Drawing.Size(214, 17)
        Me.checkBox_ForceQualVBRAudio.TabIndex = 44
        Me.checkBox_ForceQualVBRAudio.Text = "Force Quality Based Audio Encoding"
        Me.toolTip.SetToolTip(Me.checkBox_ForceQualVBRAudio, "Forces Quality Based Audio encoding on non-QBR based video encoding modes")
        Me.checkBox_ForceQualVBRAudio.UseVisualStyleBackColor = True
        '
        'checkBox_Force2ChannelAudio
        '
        Me.checkBox_Force2ChannelAudio.AutoSize = True
        Me.checkBox_Force2ChannelAudio.Location = New System.Drawing.Point(229, 279)
        Me.checkBox_Force2ChannelAudio.Name = "checkBox_Force2ChannelAudio"
        Me.checkBox_Force2ChannelAudio.Size = New System.Drawing.Size(194, 17)
        Me.checkBox_Force2ChannelAudio.TabIndex = 45
        Me.checkBox_Force2ChannelAudio.Text = "Force 2 Channel Audio Downmix"
        Me.toolTip.SetToolTip(Me.checkBox_Force2ChannelAudio, "Forces 2 Channel Audio downmix of 5.1 Audio sources")
        Me.checkBox_Force2ChannelAudio.UseVisualStyleBackColor = True
        '
        'labelStatic_PreferredLanguage
        '
        Me.labelStatic_PreferredLanguage.AutoSize = True
        Me.labelStatic_PreferredLanguage.Location = New System.Drawing.Point(226, 209)
        Me.labelStatic_PreferredLanguage.Name = "labelStatic_PreferredLanguage"
        Me.labelStatic_PreferredLanguage.Size = New System.Drawing.Size(111, 13)
        Me.labelStatic_PreferredLanguage.TabIndex = 47
        Me.labelStatic_PreferredLanguage.Text = "Preferred Language:"
        Me.toolTip.SetToolTip(Me.labelStatic_PreferredLanguage, "Preferred language to be used for MKV audio and subtitles. If this language is no" & _
                        "t available, the default of English will be used.")
        '
        'comboBox_PreferredLanguage
        '
        Me.comboBox_PreferredLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_PreferredLanguage.FormattingEnabled = True
        Me.comboBox_PreferredLanguage.Items.AddRange(New Object() {"Arabic (ara)", "Chinese (chi)", "Danish (dan)", "Dutch (dut)", "English (eng)", "Finnish (fin)", "French (fre)", "German (ger)", "Greek (gre)", "Hebrew (heb)", "Italian (ita)", "Japanese (jpn)", "Korean (kor)", "Polish (pol)", "Portuguese (por)", "Russian (rus)", "Spanish (spa)", "Swedish (swe)", "Turkish (tur)", "Ukrainian (ukr)"})
        Me.comboBox_PreferredLanguage.Location = New System.Drawing.Point(339, 206)
        Me.comboBox_PreferredLanguage.Name = "comboBox_PreferredLanguage"
        Me.comboBox_PreferredLanguage.Size = New System.Drawing.Size(109, 21)
        Me.comboBox_PreferredLanguage.TabIndex = 46
        Me.toolTip.SetToolTip(Me.comboBox_PreferredLanguage, "Preferred language to be used for MKV audio and subtitles. If this language is no" & _
                        "t available, the default of English will be used.")
        '
        'checkBox_Subtitles
        '
        Me.checkBox_Subtitles.AutoSize = True
        Me.checkBox_Subtitles.Location = New System.Drawing.Point(229, 233)
        Me.checkBox_Subtitles.Name = "checkBox_Subtitles"
        Me.checkBox_Subtitles.Size = New System.Drawing.Size(210, 17)
        Me.checkBox_Subtitles.TabIndex = 48
        Me.checkBox_Subtitles.Text = "Allow FFDShow to encode Subtitles"
        Me.toolTip.SetToolTip(Me.checkBox_Subtitles, "Enable FFDShow to use detected (or extracted) subtitles")
        Me.checkBox_Subtitles.UseVisualStyleBackColor = True
        '
        'groupBox_AudioInformation
        '
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_InputAudioCodec)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_InputAudioCodec)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_InputAudioBitrate)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_InputAudioBitrate)
        Me.groupBox_AudioInformation.Controls.Add(Me.labelStatic_InputAudioChannels)
        Me.groupBox_AudioInformation.Controls.Add(Me.label_InputAudioChannels)
        Me.groupBox_AudioInformation.Location = New System.Drawing.Point(229, 126)
        Me.groupBox_AudioInformation.Name = "groupBox_AudioInformation"
        Me.groupBox_AudioInformation.Size = New System.Drawing.Size(219, 74)
        Me.groupBox_AudioInformation.TabIndex = 41
        Me.groupBox_AudioInformation.TabStop = False
        Me.groupBox_AudioInformation.Text = "Audio Information"
        '
        'labelStatic_InputAudioCodec
        '
        Me.labelStatic_InputAudioCodec.AutoSize = True
        Me.labelStatic_InputAudioCodec.Location = New System.Drawing.Point(5, 18)
        Me.labelStatic_InputAudioCodec.Name = "labelStatic_InputAudioCodec"
        Me.labelStatic_InputAudioCodec.Size = New System.Drawing.Size(39, 13)
        Me.labelStatic_InputAudioCodec.TabIndex = 39
        Me.labelStatic_InputAudioCodec.Text = "Codec"
        '
        'label_InputAudioCodec
        '
        Me.label_InputAudioCodec.AutoSize = True
        Me.label_InputAudioCodec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputAudioCodec.Location = New System.Drawing.Point(91, 18)
        Me.label_InputAudioCodec.Name = "label_InputAudioCodec"
        Me.label_InputAudioCodec.Size = New System.Drawing.Size(0, 13)
        Me.label_InputAudioCodec.TabIndex = 40
        '
        'labelStatic_InputAudioBitrate
        '
        Me.labelStatic_InputAudioBitrate.AutoSize = True
        Me.labelStatic_InputAudioBitrate.Location = New System.Drawing.Point(5, 54)
        Me.labelStatic_InputAudioBitrate.Name = "labelStatic_InputAudioBitrate"
        Me.labelStatic_InputAudioBitrate.Size = New System.Drawing.Size(41, 13)
        Me.labelStatic_InputAudioBitrate.TabIndex = 37
        Me.labelStatic_InputAudioBitrate.Text = "Bitrate"
        '
        'label_InputAudioBitrate
        '
        Me.label_InputAudioBitrate.AutoSize = True
        Me.label_InputAudioBitrate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputAudioBitrate.Location = New System.Drawing.Point(91, 54)
        Me.label_InputAudioBitrate.Name = "label_InputAudioBitrate"
        Me.label_InputAudioBitrate.Size = New System.Drawing.Size(0, 13)
        Me.label_InputAudioBitrate.TabIndex = 38
        '
        'labelStatic_InputAudioChannels
        '
        Me.labelStatic_InputAudioChannels.AutoSize = True
        Me.labelStatic_InputAudioChannels.Location = New System.Drawing.Point(5, 36)
        Me.labelStatic_InputAudioChannels.Name = "labelStatic_InputAudioChannels"
        Me.labelStatic_InputAudioChannels.Size = New System.Drawing.Size(55, 13)
        Me.labelStatic_InputAudioChannels.TabIndex = 16
        Me.labelStatic_InputAudioChannels.Text = "Channels"
        '
        'label_InputAudioChannels
        '
        Me.label_InputAudioChannels.AutoSize = True
        Me.label_InputAudioChannels.ForeColor = System.Drawing.SystemColors.WindowText
        Me.label_InputAudioChannels.Location = New System.Drawing.Point(91, 36)
        Me.label_InputAudioChannels.Name = "label_InputAudioChannels"
        Me.label_InputAudioChannels.Size = New System.Drawing.Size(0, 13)
        Me.label_InputAudioChannels.TabIndex = 17
        '
        'form_Advanced
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 337)
        Me.Controls.Add(Me.groupBox_AudioInformation)
        Me.Controls.Add(Me.checkBox_Subtitles)
        Me.Controls.Add(Me.labelStatic_PreferredLanguage)
        Me.Controls.Add(Me.comboBox_PreferredLanguage)
        Me.Controls.Add(Me.checkBox_Force2ChannelAudio)
        Me.Controls.Add(Me.checkBox_ForceQualVBRAudio)
        Me.Controls.Add(Me.comboBox_BitRateAuto)
        Me.Controls.Add(Me.radioButton_BitRateCustom)
        Me.Controls.Add(Me.radioButton_BitRateAuto)
        Me.Controls.Add(Me.groupBox_BitrateOptions)
        Me.Controls.Add(Me.groupBox_VideoInformation)
        Me.Controls.Add(Me.labelStatic_VideoMode)
        Me.Controls.Add(Me.comboBox_VideoMode)
        Me.Controls.Add(Me.button_SaveSettings)
        Me.Controls.Add(Me.groupBox_QualityBasedVBROptions)
        Me.Controls.Add(Me.labelStatic_VideoCodec)
        Me.Controls.Add(Me.comboBox_VideoCodec)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "form_Advanced"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Advanced Settings"
        Me.groupBox_QualityBasedVBROptions.ResumeLayout(False)
        Me.groupBox_QualityBasedVBROptions.PerformLayout()
        CType(Me.numericUpDown_QualityBasedVBRVideoQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox_VideoInformation.ResumeLayout(False)
        Me.groupBox_VideoInformation.PerformLayout()
        Me.groupBox_BitrateOptions.ResumeLayout(False)
        Me.groupBox_BitrateOptions.PerformLayout()
        CType(Me.numericUpDown_MaxVideoBitrate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numericUpDown_VideoBitrate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox_AudioInformation.ResumeLayout(False)
        Me.groupBox_AudioInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents groupBox_QualityBasedVBROptions As System.Windows.Forms.GroupBox
    Friend WithEvents labelStatic_QualityBasedVBRVideoQuality As System.Windows.Forms.Label
    Friend WithEvents numericUpDown_QualityBasedVBRVideoQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelStatic_VideoCodec As System.Windows.Forms.Label
    Friend WithEvents comboBox_VideoCodec As System.Windows.Forms.ComboBox
    Friend WithEvents labelStatic_QualityBasedVBRAudioQuality As System.Windows.Forms.Label
    Friend WithEvents button_SaveSettings As System.Windows.Forms.Button
    Friend WithEvents labelStatic_VideoMode As System.Windows.Forms.Label
    Friend WithEvents comboBox_VideoMode As System.Windows.Forms.ComboBox
    Friend WithEvents groupBox_VideoInformation As System.Windows.Forms.GroupBox
    Friend WithEvents labelStatic_InputVideoDuration As System.Windows.Forms.Label
    Friend WithEvents label_InputVideoResolution As System.Windows.Forms.Label
    Friend WithEvents label_InputVideoDuration As System.Windows.Forms.Label
    Friend WithEvents label_OutputVideoResolution As System.Windows.Forms.Label
    Friend WithEvents labelStatic_OutputVideoResolution As System.Windows.Forms.Label
    Friend WithEvents labelStatic_InputVideoResolution As System.Windows.Forms.Label
    Friend WithEvents groupBox_BitrateOptions As System.Windows.Forms.GroupBox
    Friend WithEvents labelStatic_AudioBitrate As System.Windows.Forms.Label
    Friend WithEvents labelStatic_VideoBitrate As System.Windows.Forms.Label
    Friend WithEvents numericUpDown_VideoBitrate As System.Windows.Forms.NumericUpDown
    Friend WithEvents labelStatic_MaxVideoBitrate As System.Windows.Forms.Label
    Friend WithEvents numericUpDown_MaxVideoBitrate As System.Windows.Forms.NumericUpDown
    Friend WithEvents radioButton_BitRateAuto As System.Windows.Forms.RadioButton
    Friend WithEvents radioButton_BitRateCustom As System.Windows.Forms.RadioButton
    Friend WithEvents comboBox_BitRateAuto As System.Windows.Forms.ComboBox
    Friend WithEvents comboBox_QualityBasedVBRAudioQuality As System.Windows.Forms.ComboBox
    Friend WithEvents comboBox_AudioBitrate As System.Windows.Forms.ComboBox
    Friend WithEvents checkBox_ForceQualVBRAudio As System.Windows.Forms.CheckBox
    Friend WithEvents checkBox_Force2ChannelAudio As System.Windows.Forms.CheckBox
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents comboBox_PreferredLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents labelStatic_PreferredLanguage As System.Windows.Forms.Label
    Friend WithEvents checkBox_Subtitles As System.Windows.Forms.CheckBox
    Friend WithEvents labelStatic_InputVideoBitrate As System.Windows.Forms.Label
    Friend WithEvents label_InputVideoBitrate As System.Windows.Forms.Label
    Friend WithEvents groupBox_AudioInformation As System.Windows.Forms.GroupBox
    Friend WithEvents labelStatic_InputAudioBitrate As System.Windows.Forms.Label
    Friend WithEvents label_InputAudioBitrate As System.Windows.Forms.Label
    Friend WithEvents labelStatic_InputAudioChannels As System.Windows.Forms.Label
    Friend WithEvents label_InputAudioChannels As System.Windows.Forms.Label
    Friend WithEvents labelStatic_InputVideoCodec As System.Windows.Forms.Label
    Friend WithEvents label_InputVideoCodec As System.Windows.Forms.Label
    Friend WithEvents labelStatic_InputAudioCodec As System.Windows.Forms.Label
    Friend WithEvents label_InputAudioCodec As System.Windows.Forms.Label
End Class
