<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_Encode360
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_Encode360))
        Me.contextMenuStrip_ListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextStripMenuItem_ListView_RemoveSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.button_Start = New System.Windows.Forms.Button()
        Me.labelStatic_OutputResolution = New System.Windows.Forms.Label()
        Me.comboBox_AutoScale = New System.Windows.Forms.ComboBox()
        Me.timerPercentComplete = New System.Windows.Forms.Timer(Me.components)
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.contextMenuStrip_NotifyIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolStripMenuItem_NotifyIcon_Show = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem_NotifyIcon_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.button_AddFiles = New System.Windows.Forms.Button()
        Me.button_RemoveFiles = New System.Windows.Forms.Button()
        Me.button_ClearAll = New System.Windows.Forms.Button()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        Me.label_AppVersion = New System.Windows.Forms.Label()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.linkLabel_AdvancedSettings = New System.Windows.Forms.LinkLabel()
        Me.checkBox_SaveTo = New System.Windows.Forms.CheckBox()
        Me.checkBox_JoinVideos = New System.Windows.Forms.CheckBox()
        Me.checkbox_Autoshutdown = New System.Windows.Forms.CheckBox()
        Me.linkLabel_DebugInformation = New System.Windows.Forms.LinkLabel()
        Me.linkLabel_PostView = New System.Windows.Forms.LinkLabel()
        Me.trackBar_Resolution = New System.Windows.Forms.TrackBar()
        Me.pictureBox_Encode360Logo = New System.Windows.Forms.PictureBox()
        Me.labelStatic_TrackBar1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.label_Status = New System.Windows.Forms.Label()
        Me.labelStatic_AutomaticScaling = New System.Windows.Forms.Label()
        Me.listView = New Encode360.ListViewEx(Me.components)
        Me.columnHeader = New System.Windows.Forms.ColumnHeader()
        Me.contextMenuStrip_ListView.SuspendLayout()
        Me.contextMenuStrip_NotifyIcon.SuspendLayout()
        CType(Me.trackBar_Resolution, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox_Encode360Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'contextMenuStrip_ListView
        '
        Me.contextMenuStrip_ListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.contextStripMenuItem_ListView_RemoveSelected})
        Me.contextMenuStrip_ListView.Name = "ContextMenuStrip"
        Me.contextMenuStrip_ListView.Size = New System.Drawing.Size(169, 26)
        '
        'contextStripMenuItem_ListView_RemoveSelected
        '
        Me.contextStripMenuItem_ListView_RemoveSelected.Name = "contextStripMenuItem_ListView_RemoveSelected"
        Me.contextStripMenuItem_ListView_RemoveSelected.Size = New System.Drawing.Size(168, 22)
        Me.contextStripMenuItem_ListView_RemoveSelected.Text = "&Remove Selected"
        '
        'openFileDialog
        '
        Me.openFileDialog.Multiselect = True
        '
        'button_Start
        '
        Me.button_Start.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_Start.Location = New System.Drawing.Point(458, 259)
        Me.button_Start.Name = "button_Start"
        Me.button_Start.Size = New System.Drawing.Size(78, 23)
        Me.button_Start.TabIndex = 16
        Me.button_Start.Text = "&Start"
        Me.toolTip.SetToolTip(Me.button_Start, "Starts / Stops encoding")
        Me.button_Start.UseVisualStyleBackColor = True
        '
        'labelStatic_OutputResolution
        '
        Me.labelStatic_OutputResolution.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelStatic_OutputResolution.Location = New System.Drawing.Point(383, 5)
        Me.labelStatic_OutputResolution.Name = "labelStatic_OutputResolution"
        Me.labelStatic_OutputResolution.Size = New System.Drawing.Size(152, 13)
        Me.labelStatic_OutputResolution.TabIndex = 35
        Me.labelStatic_OutputResolution.Text = "Output Resolution"
        Me.labelStatic_OutputResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'comboBox_AutoScale
        '
        Me.comboBox_AutoScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox_AutoScale.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox_AutoScale.FormattingEnabled = True
        Me.comboBox_AutoScale.Items.AddRange(New Object() {"Disabled", "320x240 (Zune)", "480x320", "540x360", "640x360", "640x480 (Default)", "720x480 (480i/p)", "848x480", "1024x768", "1280x720 (720p)", "1280x768", "1280x1024", "1360x768", "1920x1080 (1080i/p)"})
        Me.comboBox_AutoScale.Location = New System.Drawing.Point(242, 24)
        Me.comboBox_AutoScale.Name = "comboBox_AutoScale"
        Me.comboBox_AutoScale.Size = New System.Drawing.Size(134, 21)
        Me.comboBox_AutoScale.TabIndex = 31
        Me.toolTip.SetToolTip(Me.comboBox_AutoScale, "Change the automatic scaling options. It's best to set this to the resolution of " & _
                "your preferred output device resolution.")
        '
        'timerPercentComplete
        '
        Me.timerPercentComplete.Interval = 1000
        '
        'notifyIcon
        '
        Me.notifyIcon.ContextMenuStrip = Me.contextMenuStrip_NotifyIcon
        Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
        Me.notifyIcon.Text = "Encode360"
        '
        'contextMenuStrip_NotifyIcon
        '
        Me.contextMenuStrip_NotifyIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem_NotifyIcon_Show, Me.toolStripMenuItem_NotifyIcon_Exit})
        Me.contextMenuStrip_NotifyIcon.Name = "contextMenuStrip_NotifyIcon"
        Me.contextMenuStrip_NotifyIcon.Size = New System.Drawing.Size(112, 48)
        '
        'toolStripMenuItem_NotifyIcon_Show
        '
        Me.toolStripMenuItem_NotifyIcon_Show.Name = "toolStripMenuItem_NotifyIcon_Show"
        Me.toolStripMenuItem_NotifyIcon_Show.Size = New System.Drawing.Size(111, 22)
        Me.toolStripMenuItem_NotifyIcon_Show.Text = "&Show"
        '
        'toolStripMenuItem_NotifyIcon_Exit
        '
        Me.toolStripMenuItem_NotifyIcon_Exit.Name = "toolStripMenuItem_NotifyIcon_Exit"
        Me.toolStripMenuItem_NotifyIcon_Exit.Size = New System.Drawing.Size(111, 22)
        Me.toolStripMenuItem_NotifyIcon_Exit.Text = "&Exit"
        '
        'button_AddFiles
        '
        Me.button_AddFiles.BackColor = System.Drawing.SystemColors.Window
        Me.button_AddFiles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_AddFiles.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.button_AddFiles.Location = New System.Drawing.Point(433, 75)
        Me.button_AddFiles.Name = "button_AddFiles"
        Me.button_AddFiles.Size = New System.Drawing.Size(25, 22)
        Me.button_AddFiles.TabIndex = 36
        Me.button_AddFiles.Text = "+"
        Me.toolTip.SetToolTip(Me.button_AddFiles, "Adds a file or files to the encoding job list")
        Me.button_AddFiles.UseVisualStyleBackColor = False
        '
        'button_RemoveFiles
        '
        Me.button_RemoveFiles.BackColor = System.Drawing.SystemColors.Window
        Me.button_RemoveFiles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_RemoveFiles.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.button_RemoveFiles.Location = New System.Drawing.Point(457, 75)
        Me.button_RemoveFiles.Name = "button_RemoveFiles"
        Me.button_RemoveFiles.Size = New System.Drawing.Size(25, 22)
        Me.button_RemoveFiles.TabIndex = 37
        Me.button_RemoveFiles.Text = "-"
        Me.toolTip.SetToolTip(Me.button_RemoveFiles, "Removes the selected file(s) from the encoding job list")
        Me.button_RemoveFiles.UseVisualStyleBackColor = False
        '
        'button_ClearAll
        '
        Me.button_ClearAll.BackColor = System.Drawing.SystemColors.Window
        Me.button_ClearAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_ClearAll.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.button_ClearAll.Location = New System.Drawing.Point(481, 75)
        Me.button_ClearAll.Name = "button_ClearAll"
        Me.button_ClearAll.Size = New System.Drawing.Size(54, 22)
        Me.button_ClearAll.TabIndex = 38
        Me.button_ClearAll.Text = "Clear All"
        Me.toolTip.SetToolTip(Me.button_ClearAll, "Clears all files from the encoding job list")
        Me.button_ClearAll.UseVisualStyleBackColor = False
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(11, 259)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(441, 23)
        Me.progressBar.TabIndex = 51
        Me.progressBar.Visible = False
        '
        'label_AppVersion
        '
        Me.label_AppVersion.AutoSize = True
        Me.label_AppVersion.Font = New System.Drawing.Font("Segoe UI", 7.25!)
        Me.label_AppVersion.Location = New System.Drawing.Point(9, 33)
        Me.label_AppVersion.Name = "label_AppVersion"
        Me.label_AppVersion.Size = New System.Drawing.Size(37, 12)
        Me.label_AppVersion.TabIndex = 53
        Me.label_AppVersion.Text = "Version"
        '
        'toolTip
        '
        Me.toolTip.IsBalloon = True
        '
        'linkLabel_AdvancedSettings
        '
        Me.linkLabel_AdvancedSettings.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabel_AdvancedSettings.Location = New System.Drawing.Point(242, 55)
        Me.linkLabel_AdvancedSettings.Name = "linkLabel_AdvancedSettings"
        Me.linkLabel_AdvancedSettings.Size = New System.Drawing.Size(134, 13)
        Me.linkLabel_AdvancedSettings.TabIndex = 57
        Me.linkLabel_AdvancedSettings.TabStop = True
        Me.linkLabel_AdvancedSettings.Text = "&Advanced Settings"
        Me.linkLabel_AdvancedSettings.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.toolTip.SetToolTip(Me.linkLabel_AdvancedSettings, "Opens the Advanced Settings dialog")
        '
        'checkBox_SaveTo
        '
        Me.checkBox_SaveTo.AutoSize = True
        Me.checkBox_SaveTo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBox_SaveTo.Location = New System.Drawing.Point(11, 236)
        Me.checkBox_SaveTo.Name = "checkBox_SaveTo"
        Me.checkBox_SaveTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.checkBox_SaveTo.Size = New System.Drawing.Size(135, 17)
        Me.checkBox_SaveTo.TabIndex = 58
        Me.checkBox_SaveTo.Text = "Specify output folder"
        Me.checkBox_SaveTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip.SetToolTip(Me.checkBox_SaveTo, "Specify the output folder for the generated WMV file(s)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Otherwise the file will b" & _
                "e created in the same folder as source file")
        Me.checkBox_SaveTo.UseVisualStyleBackColor = True
        '
        'checkBox_JoinVideos
        '
        Me.checkBox_JoinVideos.AutoSize = True
        Me.checkBox_JoinVideos.Enabled = False
        Me.checkBox_JoinVideos.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBox_JoinVideos.Location = New System.Drawing.Point(152, 236)
        Me.checkBox_JoinVideos.Name = "checkBox_JoinVideos"
        Me.checkBox_JoinVideos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.checkBox_JoinVideos.Size = New System.Drawing.Size(149, 17)
        Me.checkBox_JoinVideos.TabIndex = 59
        Me.checkBox_JoinVideos.Text = "Join videos into one file"
        Me.checkBox_JoinVideos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip.SetToolTip(Me.checkBox_JoinVideos, "Stitches multiple video files into one WMV file")
        Me.checkBox_JoinVideos.UseVisualStyleBackColor = True
        Me.checkBox_JoinVideos.Visible = False
        '
        'checkbox_Autoshutdown
        '
        Me.checkbox_Autoshutdown.AutoSize = True
        Me.checkbox_Autoshutdown.Location = New System.Drawing.Point(307, 236)
        Me.checkbox_Autoshutdown.Name = "checkbox_Autoshutdown"
        Me.checkbox_Autoshutdown.Size = New System.Drawing.Size(228, 17)
        Me.checkbox_Autoshutdown.TabIndex = 60
        Me.checkbox_Autoshutdown.Text = "Automatically shutdown when finished"
        Me.checkbox_Autoshutdown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip.SetToolTip(Me.checkbox_Autoshutdown, "Automatically shuts down your computer when the encoding job is finished")
        Me.checkbox_Autoshutdown.UseVisualStyleBackColor = True
        '
        'linkLabel_DebugInformation
        '
        Me.linkLabel_DebugInformation.AutoSize = True
        Me.linkLabel_DebugInformation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabel_DebugInformation.Location = New System.Drawing.Point(8, 55)
        Me.linkLabel_DebugInformation.Name = "linkLabel_DebugInformation"
        Me.linkLabel_DebugInformation.Size = New System.Drawing.Size(106, 13)
        Me.linkLabel_DebugInformation.TabIndex = 68
        Me.linkLabel_DebugInformation.TabStop = True
        Me.linkLabel_DebugInformation.Text = "&Debug Information"
        Me.toolTip.SetToolTip(Me.linkLabel_DebugInformation, "Displays debugging information, useful for tracking down problems and fixing them")
        '
        'linkLabel_PostView
        '
        Me.linkLabel_PostView.AutoSize = True
        Me.linkLabel_PostView.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabel_PostView.Location = New System.Drawing.Point(135, 55)
        Me.linkLabel_PostView.Name = "linkLabel_PostView"
        Me.linkLabel_PostView.Size = New System.Drawing.Size(101, 13)
        Me.linkLabel_PostView.TabIndex = 69
        Me.linkLabel_PostView.TabStop = True
        Me.linkLabel_PostView.Text = "&PostView Window"
        Me.toolTip.SetToolTip(Me.linkLabel_PostView, "Displays the PostView Window, which shows the currently encoding file output on a" & _
                " smaller scale")
        '
        'trackBar_Resolution
        '
        Me.trackBar_Resolution.LargeChange = 1
        Me.trackBar_Resolution.Location = New System.Drawing.Point(382, 24)
        Me.trackBar_Resolution.Maximum = 3
        Me.trackBar_Resolution.Name = "trackBar_Resolution"
        Me.trackBar_Resolution.Size = New System.Drawing.Size(153, 45)
        Me.trackBar_Resolution.TabIndex = 61
        Me.toolTip.SetToolTip(Me.trackBar_Resolution, "Changes the output resolution of the video file(s). " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Changing the output reso" & _
                "lution will improve encoding performance but will reduce quality.")
        Me.trackBar_Resolution.Value = 3
        '
        'pictureBox_Encode360Logo
        '
        Me.pictureBox_Encode360Logo.Image = My.Resources.Resources.Encode360_Logo
        Me.pictureBox_Encode360Logo.Location = New System.Drawing.Point(11, 5)
        Me.pictureBox_Encode360Logo.Name = "pictureBox_Encode360Logo"
        Me.pictureBox_Encode360Logo.Size = New System.Drawing.Size(129, 24)
        Me.pictureBox_Encode360Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox_Encode360Logo.TabIndex = 52
        Me.pictureBox_Encode360Logo.TabStop = False
        '
        'labelStatic_TrackBar1
        '
        Me.labelStatic_TrackBar1.Font = New System.Drawing.Font("Segoe UI", 6.5!)
        Me.labelStatic_TrackBar1.Location = New System.Drawing.Point(381, 56)
        Me.labelStatic_TrackBar1.Name = "labelStatic_TrackBar1"
        Me.labelStatic_TrackBar1.Size = New System.Drawing.Size(29, 13)
        Me.labelStatic_TrackBar1.TabIndex = 62
        Me.labelStatic_TrackBar1.Text = "1/4"
        Me.labelStatic_TrackBar1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 6.5!)
        Me.Label1.Location = New System.Drawing.Point(423, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Half"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 6.5!)
        Me.Label2.Location = New System.Drawing.Point(465, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "3/4"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 6.5!)
        Me.Label3.Location = New System.Drawing.Point(507, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "Full"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_Status
        '
        Me.label_Status.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_Status.Location = New System.Drawing.Point(11, 287)
        Me.label_Status.Name = "label_Status"
        Me.label_Status.Size = New System.Drawing.Size(525, 13)
        Me.label_Status.TabIndex = 66
        Me.label_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelStatic_AutomaticScaling
        '
        Me.labelStatic_AutomaticScaling.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelStatic_AutomaticScaling.Location = New System.Drawing.Point(238, 5)
        Me.labelStatic_AutomaticScaling.Name = "labelStatic_AutomaticScaling"
        Me.labelStatic_AutomaticScaling.Size = New System.Drawing.Size(139, 13)
        Me.labelStatic_AutomaticScaling.TabIndex = 67
        Me.labelStatic_AutomaticScaling.Text = "Automatic Scaling"
        Me.labelStatic_AutomaticScaling.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'listView
        '
        Me.listView.AllowDrop = True
        Me.listView.BackColor = System.Drawing.SystemColors.Window
        Me.listView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader})
        Me.listView.ContextMenuStrip = Me.contextMenuStrip_ListView
        Me.listView.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listView.FullRowSelect = True
        Me.listView.GridLines = True
        Me.listView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.listView.Location = New System.Drawing.Point(11, 75)
        Me.listView.Name = "listView"
        Me.listView.Size = New System.Drawing.Size(524, 155)
        Me.listView.TabIndex = 4
        Me.listView.UseCompatibleStateImageBehavior = False
        Me.listView.View = System.Windows.Forms.View.Details
        '
        'columnHeader
        '
        Me.columnHeader.Text = "Files to encode"
        Me.columnHeader.Width = 520
        '
        'form_Encode360
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(546, 305)
        Me.Controls.Add(Me.linkLabel_PostView)
        Me.Controls.Add(Me.linkLabel_DebugInformation)
        Me.Controls.Add(Me.labelStatic_AutomaticScaling)
        Me.Controls.Add(Me.button_ClearAll)
        Me.Controls.Add(Me.label_Status)
        Me.Controls.Add(Me.labelStatic_OutputResolution)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.labelStatic_TrackBar1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.button_RemoveFiles)
        Me.Controls.Add(Me.button_AddFiles)
        Me.Controls.Add(Me.checkBox_JoinVideos)
        Me.Controls.Add(Me.listView)
        Me.Controls.Add(Me.label_AppVersion)
        Me.Controls.Add(Me.checkbox_Autoshutdown)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.checkBox_SaveTo)
        Me.Controls.Add(Me.pictureBox_Encode360Logo)
        Me.Controls.Add(Me.trackBar_Resolution)
        Me.Controls.Add(Me.comboBox_AutoScale)
        Me.Controls.Add(Me.button_Start)
        Me.Controls.Add(Me.linkLabel_AdvancedSettings)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "form_Encode360"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encode360"
        Me.contextMenuStrip_ListView.ResumeLayout(False)
        Me.contextMenuStrip_NotifyIcon.ResumeLayout(False)
        CType(Me.trackBar_Resolution, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox_Encode360Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents listView As Global.Encode360.ListViewEx
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents folderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents columnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents contextMenuStrip_ListView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextStripMenuItem_ListView_RemoveSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents button_Start As System.Windows.Forms.Button
    Friend WithEvents comboBox_AutoScale As System.Windows.Forms.ComboBox
    Friend WithEvents labelStatic_OutputResolution As System.Windows.Forms.Label
    Friend WithEvents timerPercentComplete As System.Windows.Forms.Timer
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents button_AddFiles As System.Windows.Forms.Button
    Friend WithEvents button_RemoveFiles As System.Windows.Forms.Button
    Friend WithEvents button_ClearAll As System.Windows.Forms.Button
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents pictureBox_Encode360Logo As System.Windows.Forms.PictureBox
    Friend WithEvents label_AppVersion As System.Windows.Forms.Label
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents contextMenuStrip_NotifyIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolStripMenuItem_NotifyIcon_Show As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripMenuItem_NotifyIcon_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents linkLabel_AdvancedSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents checkBox_SaveTo As System.Windows.Forms.CheckBox
    Friend WithEvents checkBox_JoinVideos As System.Windows.Forms.CheckBox
    Friend WithEvents checkbox_Autoshutdown As System.Windows.Forms.CheckBox
    Friend WithEvents trackBar_Resolution As System.Windows.Forms.TrackBar
    Friend WithEvents labelStatic_TrackBar1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents label_Status As System.Windows.Forms.Label
    Friend WithEvents labelStatic_AutomaticScaling As System.Windows.Forms.Label
    Friend WithEvents linkLabel_DebugInformation As System.Windows.Forms.LinkLabel
    Friend WithEvents linkLabel_PostView As System.Windows.Forms.LinkLabel

End Class
