Imports WMEncoderLib
Imports System.Threading
Imports Microsoft.Win32
Imports System.Collections.ObjectModel

Partial Public Class form_Encode360

#Region "Events - Button"

    ''' <summary>
    ''' Opens the file dialog with the filter built from the format folders. The Replace is
    ''' case-sensitive and needs the leading ";", so it hides only an entry stored exactly as "WMV"
    ''' that is not first in the list. Picked files still go through subSupport_ListView_AddFiles,
    ''' so choosing "All Files" cannot queue an unsupported extension.
    ''' </summary>
    Private Sub button_AddFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_AddFiles.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Button Events/button_AddFiles_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Add file(s) button has been clicked, open the openfiledialog.
        '------------------------------------------------------------------------------

        'Show the full list of files we support by default
        'Then ensure the user doesn't see the WMV file type
        openFileDialog.Filter = funcSupport_BuildSupportedFormatsList().Replace(";*.WMV", Nothing)
        Dim arrSelectedFiles() As String = Nothing

        If openFileDialog.ShowDialog(Me) = DialogResult.OK Then

            arrSelectedFiles = openFileDialog.FileNames

            'Loop for adding each file to debug log
            For Each file As String In arrSelectedFiles
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Selected: " & file, False)
            Next

            'Pass to subroutine for adding files to encoding list, doing file checking etc.
            subSupport_ListView_AddFiles(arrSelectedFiles)

        End If

    End Sub

    Private Sub button_ClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_ClearAll.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Button Events/button_ClearAll_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Clear all files button has been clicked, remove all items from listView
        '------------------------------------------------------------------------------

        listView.Items.Clear()

    End Sub

    Private Sub button_RemoveFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_RemoveFiles.Click, contextStripMenuItem_ListView_RemoveSelected.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Button Events/button_RemoveFiles_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Remove selected file(s) button has been clicked, loop through selected items in listView, removing them.
        '------------------------------------------------------------------------------

        'Loop through each selected item in the listView
        For Each item As ListViewItem In listView.SelectedItems
            listView.Items.Remove(item)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Removed: " & item.Text, False)
        Next

    End Sub

    ''' <summary>
    ''' The button doubles as Stop, and the mode is read from its caption. The "&amp;Stop" literal
    ''' must match the caption exactly, ampersand included.
    ''' </summary>
    Private Sub button_Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_Start.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Button Events/button_Start_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Start button has been clicked, check to see if we are already encoding (stop), or start the batch process
        '------------------------------------------------------------------------------

        'Our button is currently in 'stop' mode, so initiate a spin-down.
        If button_Start.Text = "&Stop" Then

            ' The flags are set before SpinDown. When the wait loop in subEncode_ProcessFiles
            ' releases, it sees the stop and leaves instead of taking the next file.
            boolStopButtonPressed = True
            boolBatchComplete = True
            objEncoder.SpinDown()

        Else

            '------------------------------------------------------------------------------
            'No files are currently being encoded, so start encoding.
            '------------------------------------------------------------------------------

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Encode Files: " & objEncoder.Status.ToString, False)
            ' A batch starts only from the stopped state. Any other state is handled like a stop,
            ' so a second click cannot start a second batch.
            Select Case objEncoder.Status
                Case WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                    'Encoder is stopped, proceed!

                    'If output location is defined, ensure it still exists. 
                    If Not strOutputFolder = Nothing Then
                        ' A folder that has disappeared since it was picked aborts the start here
                        ' with a logged error.
                        If Not My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then
                            'Check that directory still exists...
                            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": Folder to create Encoded files is invalid or does not exist: " & strOutputFolder, True)
                            Exit Sub
                        End If
                    End If

                    ' An empty queue does nothing.
                    If listView.Items.Count > 0 Then
                        subEncode_ProcessFiles()
                    End If

                Case Else
                    'Encoder is in a different state, stop button is to be treated like a reset button.
                    'Housekeeping for reset...
                    boolStopButtonPressed = True
                    boolBatchComplete = True
                    objEncoder.SpinDown()
            End Select

        End If

    End Sub

#End Region

#Region "Events - LinkLabel"

    Private Sub linkLabel_DebugInformation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel_DebugInformation.LinkClicked

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "LinkLabel Events/linkLabel_DebugInformation_LinkClicked"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'DebugInformation button has been clicked, open the form!
        '------------------------------------------------------------------------------

        form_DebugInfo.Show()

    End Sub

    ''' <summary>
    ''' Opening PostView mid-encode also starts the encoder's preview. If the encoder is not
    ''' running, only the form is shown.
    ''' </summary>
    Private Sub linkLabel_PostView_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel_PostView.LinkClicked

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "LinkLabel Events/linkLabel_PostView_LinkClicked"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'PostView button has been clicked, open the form!
        '------------------------------------------------------------------------------

        If form_PostView.Visible = True Then
            'PostView is already visible, bring it to the front
            form_PostView.BringToFront()
        Else
            Try

                form_PostView.Show()

                If objEncoder.Status = WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING Then
                    'PostView is being opened mid-encoding, and is not running. Start the PostView now.
                    objEncoder.PostViewStart()
                    subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Start PostView", False)
                End If

            Catch ex As Exception
                subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
            End Try
        End If

    End Sub

    Private Sub linkLabel_AdvancedSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabel_AdvancedSettings.LinkClicked

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "LinkLabel Events/linkLabel_AdvancedSettings_LinkClicked"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Advanced Settings button has been clicked, open the form!
        '------------------------------------------------------------------------------

        If form_Advanced.Visible = False Then
            'Determine screen position for form...
            Dim pntFormLocation As New Point
            ' Places Advanced centred under the main window, 10 px below its bottom edge. A 560 px
            ' wide main form at X=100 with a 400 px wide Advanced form gives X = 100 + 80 = 180.
            Dim intHeight As Integer = Me.Size.Height
            Dim intWidth As Integer = Me.Size.Width

            'Calculate where to place the form...
            '-Height/width of main form
            pntFormLocation.X = Me.Location.X + ((intWidth - form_Advanced.Size.Width) / 2)
            pntFormLocation.Y = Me.Location.Y + intHeight + 10
            form_Advanced.Location = pntFormLocation
            form_Advanced.Show()
        Else
            form_Advanced.BringToFront()
        End If

    End Sub

#End Region

#Region "Events - ComboBox"

    ''' <summary>
    ''' Index 0, "Disabled", turns scaling off; every other entry is a target size.
    ''' </summary>
    Private Sub comboBox_AutoScale_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboBox_AutoScale.SelectedIndexChanged

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "ComboBox Events/comboBox_AutoScale_SelectedIndexChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'User has changed the automatic scaling option, re-calculate 
        '------------------------------------------------------------------------------

        If comboBox_AutoScale.SelectedIndex = 0 Then
            boolAutoScale = False
        Else
            boolAutoScale = True
        End If

        ' Output size is recomputed only when exactly one file's properties are loaded. With
        ' several files, the input fields may belong to any of them.
        If listView.SelectedItems.Count = 1 Or listView.Items.Count = 1 Then
            subSupport_DetermineOutputResolution()
        End If

        If comboBox_AutoScale.SelectedIndex = 1 And form_Advanced.radioButton_BitRateAuto.Checked = True Then
            ' Picking the first size entry with automatic bitrate also moves the automatic bitrate
            ' combo to its fourth entry.
            form_Advanced.comboBox_BitRateAuto.SelectedIndex = 3
        End If

    End Sub

#End Region

#Region "Events - ContextMenus"

    Private Sub contextMenuStrip_ListView_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles contextMenuStrip_ListView.Opening

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "ContentMenuStrip Events/contextMenuStrip_ListView_Opening"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Disable context menu if ListView is empty
        '------------------------------------------------------------------------------

        If listView.Items.Count = 0 Then
            ' Cancelling Opening keeps the menu from appearing over an empty list.
            e.Cancel = True
        End If

    End Sub

#End Region

#Region "Events - ListView"

    Private Sub listView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listView.SelectedIndexChanged

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "ListView Events/listView_SelectedIndexChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Has anything been selected in the ListView?
        '------------------------------------------------------------------------------

        subSupport_ListView_Update()

    End Sub

#End Region

#Region "Events - PictureBoxes"

    Private Sub pictureBox_Encode360Logo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictureBox_Encode360Logo.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "PictureBox Events/pictureBox_Encode360Logo_LinkClicked"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Encode360 logo has been clicked, show about dialog.
        '------------------------------------------------------------------------------

        form_About.ShowDialog()

    End Sub

#End Region

#Region "Events - CheckBoxes"

    Private Sub checkBox_SaveTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox_SaveTo.CheckedChanged

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "CheckBox Events/checkBox_SaveTo_CheckedChanged"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'SaveTo checkbox changed, if enabled then open the folder browser dialog
        '------------------------------------------------------------------------------

        'Ensure that the SaveTo checkbox has been changed to checked and no output dir has been specified
        If checkBox_SaveTo.Checked = True And strOutputFolder = Nothing Then
            ' The folder dialog opens only when the box is ticked with no folder set. Cancelling
            ' unticks the box, which raises this event again with Checked False and clears the
            ' folder.
            If folderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                strOutputFolder = folderBrowserDialog.SelectedPath
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Selected: " & strOutputFolder, False)
            Else
                'User cancelled the folder selection box.
                checkBox_SaveTo.Checked = False
                Exit Sub
            End If
        ElseIf checkBox_SaveTo.Checked = False Then
            'Output directory has been specified, so we'll remove that option
            strOutputFolder = Nothing
        End If

    End Sub

#End Region

#Region "Events - TrackBars"

    Private Sub trackBar_Resolution_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackBar_Resolution.Scroll

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "TrackBar Events/trackBar_Resolution_Scroll"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Resolution trackbar moved, check to see which item is selected
        '------------------------------------------------------------------------------

        If listView.SelectedItems.Count = 1 Or listView.Items.Count = 1 Then
            subSupport_DetermineOutputResolution()
        End If

    End Sub

#End Region

#Region "Events - NotifyIcon"

    ''' <summary>
    ''' Also handles the tray menu's Show item, so both paths restore the window the same way.
    ''' </summary>
    Private Sub notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles notifyIcon.DoubleClick, toolStripMenuItem_NotifyIcon_Show.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "NotifyIcon Events/notifyIcon_DoubleClick"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Forcefully non-minimize the form, change to normal mode, and bring to front.
        '------------------------------------------------------------------------------

        'Restore before showing: under Mono a hidden form reads as minimized until the window
        'manager has restored it, and showing it so would hide it to the tray again.
        Me.WindowState = FormWindowState.Normal
        While Me.WindowState = FormWindowState.Minimized
            Application.DoEvents()
        End While
        Me.Show()
        Me.BringToFront()
        ' The icon is hidden again because it is shown only while the window sits in the tray.
        notifyIcon.Visible = False
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Systray > Form", False)

    End Sub

    Private Sub toolStripMenuItem_NotifyIcon_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolStripMenuItem_NotifyIcon_Exit.Click

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "NotifyIcon Events/toolStripMenuItem_NotifyIcon_Exit_Click"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Exit selected from the context menu in the taskbar, quit application
        '------------------------------------------------------------------------------

        Me.Close()

    End Sub

#End Region

#Region "Events - Form"

    Private Sub form_Encode360_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop, listView.DragDrop

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_DragDrop"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Files dropped onto the form, check to see if we can process and handle them
        '------------------------------------------------------------------------------

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' The drop data is an array of full paths. The same handler serves the form and the
            ' list view, and both allow drops.
            Dim arrDroppedFiles() As String = e.Data.GetData(DataFormats.FileDrop)
            subSupport_ListView_AddFiles(arrDroppedFiles)

        End If

    End Sub

    Private Sub form_Encode360_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter, listView.DragEnter

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_DragEnter"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Determine if the dragged objects on the form should be allowed to be dropped
        '------------------------------------------------------------------------------

        'Temporarily assume all supported files are okay to drop in.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Any file drop is accepted here; unsupported extensions are filtered out in
            ' subSupport_ListView_AddFiles.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Environment.Exit ends the process even if other forms are still open.
    ''' </summary>
    Private Sub form_Encode360_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_FormClosed"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Force quit application process. Yes, I am paranoid.
        '------------------------------------------------------------------------------

        'Under Mono, what is left to the finalizers at exit is laid out or hidden with the display and
        'GDI+ already gone, and ends the process with an exception. Take the icon out of the tray and
        'dispose the form, and with it the forms it owns, while both are there.
        notifyIcon.Visible = False
        Me.Dispose()
        Environment.Exit(0)

    End Sub

    Private Sub form_Encode360_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_FormClosing"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Close button has been pushed. See if we are in the middle of something and ask if we should abort.
        '------------------------------------------------------------------------------

        Select Case objEncoder.Status
            Case Is <> WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                Select Case MsgBox("Encoding is currently in progress. Are you sure you want to Exit?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, strAppTitle)
                    Case MsgBoxResult.Ok
                        'Yes selected, kill off the thread and terminate
                        boolStopButtonPressed = True
                        boolBatchComplete = True
                        objEncoder.SpinDown()
                    Case MsgBoxResult.Cancel
                        ' Cancelling the close returns before objEncoder is released, so the
                        ' encoder keeps running.
                        e.Cancel = True
                        Exit Sub
                End Select
        End Select

        'Clean up objEncoder, setting it to Nothing
        objEncoder = Nothing

    End Sub

    Private Sub form_Encode360_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_Resize"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Form has been manually minimized. Automatically minimize to tray.
        '------------------------------------------------------------------------------

        If Me.WindowState = FormWindowState.Minimized Then

            ' Minimising hides the window to the tray, together with Advanced and PostView.
            notifyIcon.Visible = True

            'Hide the form
            Me.Hide()

            'Hide other open forms if they are visible.
            form_Advanced.Hide()
            form_PostView.Hide()

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Form > Systray ", False)

        End If

    End Sub

    Private Sub form_Encode360_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_Load"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Put the version number in the window caption, Determine the OS Platform, Load Defaults, Check if WM Encoder is installed
        '------------------------------------------------------------------------------

        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Version: " & strAppVersion, False)
        label_AppVersion.Text = strAppVersion

        'Ensure the form does not disappear on small screen resolutions.
        Dim pntNewFormLocation As New Point
        pntNewFormLocation.X = Me.Location.X
        ' Keeps X but puts the top edge 20 px below the top of the primary screen's working area,
        ' so the title bar stays reachable on small screens.
        pntNewFormLocation.Y = My.Computer.Screen.WorkingArea.Y + 20
        'Mono centres the form after Load unless its position is manual.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = pntNewFormLocation

        'Code goes here to perform sub routine to determine platform details.
        subSupport_DetermineOSPlatform()

        'Call up sub in main module to load and set defaults.
        subSupport_LoadFormDefaults()

    End Sub

    ''' <summary>
    ''' Components are checked first, then the command line is parsed, and only then does automatic
    ''' mode press Start, so the queue is filled before encoding begins.
    ''' </summary>
    Private Sub form_Encode360_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Form Events/form_Encode360_Shown"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Check for presence of components, parse the command line here after everything has been loaded.
        '------------------------------------------------------------------------------

        'Sub for checking components
        subSupport_CheckForComponents()

        'Parse the Command Line
        subSupport_ParseCommandLine()

        'Begin the encoding process automatically
        If boolAutomaticMode = True Then

            'Encode automatically
            button_Start_Click(sender, e)

        End If

    End Sub
#End Region

#Region "Support"
    Private Function funcSupport_BuildSupportedFormatsList() As String

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/funcSupport_BuildSupportedFormatsList"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        Dim openFileDialogFilter As String = "All Files|*.*"

        '------------------------------------------------------------------------------
        'Cycle through sub folders in the installation directory folder, to see if each folder name represents file type
        '------------------------------------------------------------------------------

        Try
            For Each foundDirectory As String In My.Computer.FileSystem.GetDirectories(My.Application.Info.DirectoryPath)
                ' Not binds looser than =, so each test reduces to FileExists. A folder counts as
                ' a format if it holds either PreProcess.VBS or PostProcess.VBS, and its name is
                ' taken as the extension.
                If Not My.Computer.FileSystem.FileExists(foundDirectory & "\PreProcess.VBS") = False Or Not My.Computer.FileSystem.FileExists(foundDirectory & "\PostProcess.VBS") = False Then
                    'This directory is a potential file format
                    Dim foundDirectoryName As String = My.Computer.FileSystem.GetDirectoryInfo(foundDirectory).Name
                    Dim boolAlreadyExists As Boolean = False
                    ' The list persists between calls and grows with ReDim Preserve. This
                    ' case-insensitive check keeps a folder from being appended again each time
                    ' the filter is built. UBound throws if arrSupportedFormats is Nothing, and
                    ' the Catch only logs that.
                    For Each currentFileType As String In arrSupportedFormats
                        If UCase(currentFileType) = UCase(foundDirectoryName) Then
                            'If one of the currentFileTypes matches the folder name, ignore the folder from the supported file types list.
                            boolAlreadyExists = True
                        End If
                    Next

                    If Not boolAlreadyExists = True Then
                        'Actual support for this file type, add the folder name to the list of supported types
                        ReDim Preserve arrSupportedFormats(UBound(arrSupportedFormats) + 1)
                        arrSupportedFormats(UBound(arrSupportedFormats)) = foundDirectoryName
                    End If
                End If
            Next
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, False)
        End Try

        '------------------------------------------------------------------------------
        'Building the Filter value for the OpenFileDialog component, wildcards to choose from compatible file extensions.
        '------------------------------------------------------------------------------

        Try
            ' Join puts ";*." between entries, giving a filter such as "Supported Video
            ' Files|*.avi;*.mkv|All Files|*.*". If building it fails, the "All Files|*.*" default
            ' is returned.
            openFileDialogFilter = ("Supported Video Files|*." & Join(arrSupportedFormats, ";*.") & "|All Files|*.*")
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": " & openFileDialogFilter, False)
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
        End Try

        'Return the formatted string of supported formats.
        Return openFileDialogFilter

    End Function

    Private Sub subSupport_CheckForComponents()

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_CheckForComponents"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Check for presence of WindowsMedia Encoder and FFDshow
        '------------------------------------------------------------------------------

        'Stores the results of the checking for WM Encoder's presence for processing.
        Dim strRegCheckResult As String = Nothing

        'Define current method for Debuginfo writing
        strCurrentMethod = "Support Events/subSupport_CheckForComponents/WMEncoder"

        'Check for the presence of WM Encoder by querying the value of the version number registry entry.
        'Microsoft does not provide the location of WMEncoder.exe, so this acts as a middle ground in most cases.
        Try
            ' A missing key or value makes GetValue return Nothing, and ToString then throws. The
            ' Catch turns that into "not installed".
            strRegCheckResult = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows Media\Encoder", "Version", Nothing).ToString
        Catch ex As Exception
            strRegCheckResult = Nothing
        End Try

        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": WMEncoder RegCheckResult: " & strRegCheckResult, False)

        'If we came up nothing, raise a messagebox with the relevant information to WMEncoder and present options for Ok/Cancel to the user.
        If strRegCheckResult = Nothing Then
            Select Case MsgBox("Windows Media Encoder does not seem to be installed. This is a required component of Encode360." & vbCrLf & "Do you want to download it now?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, strAppTitle)
                Case MsgBoxResult.Ok
                    'If they have Ok'd the download, open that in their browser
                    Process.Start(strWMEDownloadURL)
                    ' Choosing OK opens the download page and ends the process.
                    Environment.Exit(0)
                Case MsgBoxResult.Cancel
                    'Let them know the application might not work.
                    MsgBox("You may encounter problems with encoding!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, strAppTitle)
            End Select
        End If

        'Reset variables and store data.
        Dim boolFileCheckResult As Boolean = False

        'Define current method for Debuginfo writing
        strCurrentMethod = "Support Events/subSupport_CheckForComponents/FFDShow"

        'Check for the presence of FFDShow by querying the value inside the registry that stores the full path of the installation.
        Try
            ' ffdshow counts as installed only if FFDShow.AX exists in the folder named by its
            ' "pth" value.
            boolFileCheckResult = My.Computer.FileSystem.FileExists(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\GNU\ffdshow", "pth", Nothing).ToString & "\FFDShow.AX")
        Catch ex As Exception
            boolFileCheckResult = False
        End Try

        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": FFDShow FileCheckResult: " & boolFileCheckResult.ToString, False)

        If boolFileCheckResult = False Then
            Select Case MsgBox("FFDShow does not seem to be installed. This is a required component of Encode360." & vbCrLf & "Do you want to download it now?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, strAppTitle)
                Case MsgBoxResult.Ok
                    'If they have Ok'd the download, open that in their browser
                    Process.Start(strFFDShowDownloadURL)
                    Environment.Exit(0)
                Case MsgBoxResult.Cancel
                    'Let them know the application might not work.
                    MsgBox("You may encounter problems with encoding!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, strAppTitle)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Fills the input fields from MediaInfo and updates the Advanced labels. It runs when files
    ''' are added, when one file is selected, and again for each file at encode time.
    ''' </summary>
    Private Sub subMediaInfo_DetermineFileProperties(ByVal [file] As String)
        'Sub to call MediaInfo.dll to analyse an input file and determine the various properties of the video and audio components in the file.

        'Declare and Initialise Variables
        Dim strCurrentMethod As String = "Support/subMediaInfo_DetermineFileProperties"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)
        ' Start stays disabled during analysis and is re-enabled only at the end of this method.
        button_Start.Enabled = False
        subSupport_UpdateStatus("Analysing File Properties...")

        '------------------------------------------------------------------------------
        'Analyse the file via MediaInfo, debuginfo any found variables and set variables accordingly.
        '------------------------------------------------------------------------------

        'Define current method for Debuginfo writing
        strCurrentMethod = "Support/subMediaInfo_DetermineFileProperties/MediaInfo"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Action Called", False)

        'Resets the video variables to allow for multiple calls to the MediaInfo Sub without appending the same string or value over and over again e.g. AVI AVI or 100 100.
        intInputAudioStreamCount = 0
        ' Every field read below is reset here, so a value the new file does not report stays
        ' empty instead of keeping the previous file's.
        intInputVideoStreamCount = 0
        intInputTextStreamCount = 0
        strInputVideoFormat = Nothing

        intInputVideoDuration = 0
        intInputVideoBitrate = 0
        strInputVideoCodec = Nothing
        intInputVideoHeight = 0
        intInputVideoWidth = 0
        dblInputVideoFrameRate = 0
        dblInputVideoAspectRatio = 0
        strInputAudioCodec = Nothing
        intInputAudioBitrate = 0
        intInputAudioChannels = 0
        lngInputAudioSamplingRate = 0
        intInputAudioResolution = 0

        'MediaInfo.Getinfo commands don't work after closure of the file
        Dim objMediaInfo As MediaInfo = Nothing
        Try
            ' Reset before analysis so a previous file's non-square state does not carry over.
            boolNonSquarePixelMode = False
            objMediaInfo = New MediaInfo
            objMediaInfo.Open([file])

            'Set counter variables which stores how many elements we have of each of these options to see if there is more than one of either.

            If Not objMediaInfo.Get_(StreamKind.General, 0, "VideoCount", InfoKind.Text, InfoKind.Name) = Nothing Then
                ' MediaInfo returns text. An empty result is treated as absent; otherwise the text
                ' is converted on assignment.
                intInputVideoStreamCount = objMediaInfo.Get_(StreamKind.General, 0, "VideoCount", InfoKind.Text, InfoKind.Name)
            End If

            If Not objMediaInfo.Get_(StreamKind.General, 0, "AudioCount", InfoKind.Text, InfoKind.Name) = Nothing Then
                intInputAudioStreamCount = objMediaInfo.Get_(StreamKind.General, 0, "AudioCount", InfoKind.Text, InfoKind.Name)
            End If

            If Not objMediaInfo.Get_(StreamKind.General, 0, "TextCount", InfoKind.Text, InfoKind.Name) = Nothing Then
                intInputTextStreamCount = objMediaInfo.Get_(StreamKind.General, 0, "TextCount", InfoKind.Text, InfoKind.Name)
            End If

            'Set variables
            'Format = ("Matroska" or "Quicktime" or "Message" etc.)
            If Not objMediaInfo.Get_(StreamKind.General, 0, "Format", InfoKind.Text, InfoKind.Name) = Nothing Then
                strInputVideoFormat = objMediaInfo.Get_(StreamKind.General, 0, "Format", InfoKind.Text, InfoKind.Name)
            End If

            'Duration in Milliseconds, Decimals ignored.
            If Not objMediaInfo.Get_(StreamKind.General, 0, "PlayTime", InfoKind.Text, InfoKind.Name) = Nothing Then
                'Skips duration parsing if the duration is too large and would overflow.
                If Not CType(objMediaInfo.Get_(StreamKind.General, 0, "PlayTime", InfoKind.Text, InfoKind.Name), Double) > 4.294967296E+09 Then
                    ' PlayTime is in milliseconds, so dividing by 1000 gives seconds: 5025000
                    ' becomes 5025. Values above 4.294967296E+09, which is 2^32, are skipped and
                    ' leave the duration at 0.
                    intInputVideoDuration = (CType(objMediaInfo.Get_(StreamKind.General, 0, "PlayTime", InfoKind.Text, InfoKind.Name), Double) / 1000)
                End If
            End If

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Streams: " & intInputVideoStreamCount, False)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Streams: " & intInputAudioStreamCount, False)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Text Streams: " & intInputTextStreamCount, False)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Format: " & strInputVideoFormat, False)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Duration: " & intInputVideoDuration, False)

            'If no video or audio streams are found, analyse if this is a scripted format by comparing against an array of known scripted formats.
            If intInputVideoStreamCount = 0 And intInputAudioStreamCount = 0 Then
                ' A file with no audio or video streams is accepted only when its extension is in
                ' arrScriptedFormats. Otherwise analysis stops with a logged error.
                boolScriptedFormat = False
                ' A dot is put in front before LastIndexOf, which shifts the index by one, so
                ' Substring starts just after the dot: "clip.mkv" gives "mkv". A name with no dot
                ' returns the whole name, which then matches no format.
                Dim currentFileExtension As String = [file].Substring(("." & [file]).LastIndexOf("."))
                For Each currentScriptedFormat As String In arrScriptedFormats
                    If currentScriptedFormat.ToUpper = currentFileExtension.ToUpper Then
                        boolScriptedFormat = True
                    End If
                Next

                If boolScriptedFormat = False Then
                    subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": Unable to process - No Video / Audio streams detected in this file!", True)
                    Exit Sub
                End If
            End If

            'Determine all properties of the video stream.
            If intInputVideoStreamCount > 0 Then

                ' Only stream 0 of each kind is read.
                If intInputVideoStreamCount > 1 Then subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": More than one Video Stream has been detected. Anything after the first will be ignored", False)
                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "Codec", InfoKind.Text, InfoKind.Name) = Nothing Then
                    strInputVideoCodec = objMediaInfo.Get_(StreamKind.Visual, 0, "Codec", InfoKind.Text, InfoKind.Name)
                End If

                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "BitRate", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input video bitrate
                    intInputVideoBitrate = (objMediaInfo.Get_(StreamKind.Visual, 0, "BitRate", InfoKind.Text, InfoKind.Name))
                End If

                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "Height", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input video height in pixels
                    intInputVideoHeight = (objMediaInfo.Get_(StreamKind.Visual, 0, "Height", InfoKind.Text, InfoKind.Name))
                End If

                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "Width", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input video width in pixels
                    intInputVideoWidth = (objMediaInfo.Get_(StreamKind.Visual, 0, "Width", InfoKind.Text, InfoKind.Name))
                End If

                ' The frame rate is kept in thousandths of a frame per second, so "29.970" becomes
                ' 29970 and "25.000" becomes 25000. The dot is swapped for the local separator
                ' first because the conversion follows the current culture.
                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "FrameRate", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Replace the period with the local decimal point so it can be converted to a double
                    'Multiply the value by 1000 to remove the decimals.
                    dblInputVideoFrameRate = CType(objMediaInfo.Get_(StreamKind.Visual, 0, "FrameRate", InfoKind.Text, InfoKind.Name).Replace(".", strLocaleDecimal), Double) * 1000
                End If

                If Not objMediaInfo.Get_(StreamKind.Visual, 0, "AspectRatio", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Replace the period with the local decimal point so it can be converted to a double
                    dblInputVideoAspectRatio = CType(objMediaInfo.Get_(StreamKind.Visual, 0, "AspectRatio", InfoKind.Text, InfoKind.Name).Replace(".", strLocaleDecimal), Double)
                End If

                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Codec: " & strInputVideoCodec, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Bitrate: " & intInputVideoBitrate, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Resolution: " & intInputVideoWidth & "x" & intInputVideoHeight, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video FrameRate: " & dblInputVideoFrameRate, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Video Aspect Ratio: " & dblInputVideoAspectRatio, False)
            End If

            'Determine all properties of the audio stream, if available
            If intInputAudioStreamCount > 0 Then

                If intInputAudioStreamCount > 1 Then subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": More than one Audio Stream has been detected. Anything after the first will be ignored", False)
                If Not objMediaInfo.Get_(StreamKind.Audio, 0, "Codec", InfoKind.Text, InfoKind.Name) = Nothing Then
                    strInputAudioCodec = objMediaInfo.Get_(StreamKind.Audio, 0, "Codec", InfoKind.Text, InfoKind.Name)
                End If

                If Not objMediaInfo.Get_(StreamKind.Audio, 0, "BitRate", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input audio bitrate
                    intInputAudioBitrate = (objMediaInfo.Get_(StreamKind.Audio, 0, "BitRate", InfoKind.Text, InfoKind.Name))
                End If

                If Not objMediaInfo.Get_(StreamKind.Audio, 0, "Channel(s)", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input audio channels
                    intInputAudioChannels = (objMediaInfo.Get_(StreamKind.Audio, 0, "Channel(s)", InfoKind.Text, InfoKind.Name))
                End If

                If Not objMediaInfo.Get_(StreamKind.Audio, 0, "SamplingRate", InfoKind.Text, InfoKind.Name) = Nothing Then
                    'Determine input audio sampling rate, accounting for variable value out of Mediainfo and severing unneeded components of the string.
                    If objMediaInfo.Get_(StreamKind.Audio, 0, "SamplingRate", InfoKind.Text, InfoKind.Name).Contains("/") Then
                        ' When the reported rate contains a slash, only the six characters
                        ' starting at index 7 are parsed. A shorter string makes Substring throw,
                        ' and the Catch below then ends the analysis of this file.
                        lngInputAudioSamplingRate = CLng(objMediaInfo.Get_(StreamKind.Audio, 0, "SamplingRate", InfoKind.Text, InfoKind.Name).Substring(7, 6))
                    Else
                        lngInputAudioSamplingRate = CLng(objMediaInfo.Get_(StreamKind.Audio, 0, "SamplingRate", InfoKind.Text, InfoKind.Name))
                    End If
                End If

                ' Resolution text containing "DRC" is skipped; otherwise it is converted to a
                ' number.
                If Not objMediaInfo.Get_(StreamKind.Audio, 0, "Resolution", InfoKind.Text, InfoKind.Name) = Nothing And Not objMediaInfo.Get_(StreamKind.Audio, 0, "Resolution", InfoKind.Text, InfoKind.Name).Contains("DRC") Then
                    'Determine input audio resolution
                    intInputAudioResolution = (objMediaInfo.Get_(StreamKind.Audio, 0, "Resolution", InfoKind.Text, InfoKind.Name))
                End If

                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Codec: " & strInputAudioCodec, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Bitrate: " & intInputAudioBitrate, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Channels: " & intInputAudioChannels, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Sampling Rate: " & lngInputAudioSamplingRate, False)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Audio Resolution: " & intInputAudioResolution, False)
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
            Exit Sub
        Finally
            'Close the file from the call, so it no longer locks the file, on every way out.
            If objMediaInfo IsNot Nothing Then objMediaInfo.Close()
        End Try

        'Calculate strings for video file duration, actual resolution vs non-square Resolution, 
        If intInputVideoStreamCount > 0 Then

            'Define current method for Debuginfo writing
            strCurrentMethod = "Support/subMediaInfo_DetermineFileProperties/VideoStreamProcess"
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Action Called", False)

            form_Advanced.label_InputVideoCodec.Text = strInputVideoCodec

            'Check framerate. We've encountered outputs where the framerate has been below 5000.
            'Until we find out why, let's "fix it".
            If dblInputVideoFrameRate < 5000 Then
                ' Because of that scaling, 5000 means 5 frames per second. Anything lower,
                ' including 0 when no rate was read, is replaced with 29970.
                subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": Frame Rate reported as below 5000 (" & dblInputVideoFrameRate & "). Defaulting to 29970...", False)
                dblInputVideoFrameRate = 29970
            End If

            'Adjust the input video width and height resolutions in the event we are dealing with non-square pixels.
            Dim intNonSquareVideoWidth As Integer = 0
            Dim intNonSquareVideoHeight As Integer = 0

            ' Width is stretched to height times the aspect ratio, and height to width divided by
            ' it, each only when that is larger than the stored value. For 720x480 with a ratio of
            ' 1.778, the width is max(853.4, 720) = 853 and the height is max(405, 480) = 480, so
            ' 853x480 is used. A source with square pixels yields its own size back and the mode
            ' stays off.
            intNonSquareVideoWidth = Math.Round(Math.Max(((intInputVideoHeight * dblInputVideoAspectRatio)), intInputVideoWidth))
            intNonSquareVideoHeight = Math.Round(Math.Max((intInputVideoWidth / dblInputVideoAspectRatio), intInputVideoHeight))
            ' A change in either dimension turns on non-square mode and replaces the input
            ' dimensions. With automatic scaling off, those dimensions become the encoder's output
            ' size.
            If Not intNonSquareVideoWidth = intInputVideoWidth Or Not intNonSquareVideoHeight = intInputVideoHeight Then
                'The calculations performed above differ from the original values reported by MediaInfo, therefore we are dealing with Non-Square Pixels.
                boolNonSquarePixelMode = True
                intInputVideoWidth = intNonSquareVideoWidth
                intInputVideoHeight = intNonSquareVideoHeight
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Resolution adjusted to compensate for non-square pixels: " & intInputVideoWidth & "x" & intInputVideoHeight, False)
            End If

            'Check and determine what the size should be of the output files based on any modifiers being present.
            subSupport_DetermineOutputResolution()

            'Convert the duration in seconds to Hours:Minutes:Seconds
            Dim dtmDuration As Date
            ' Adding the seconds to a zero Date and reading back its parts splits them into hours,
            ' minutes and seconds, so 3725 seconds gives "1h 2m 5s". Only the hour of day is read,
            ' which means 24 hours or more wrap around. Zero parts are left out, so 3600 gives "1h
            ' ", and a zero duration leaves the string Nothing.
            dtmDuration = dtmDuration.AddSeconds(intInputVideoDuration)
            Dim strFinalDurationString As String = Nothing
            If dtmDuration.Hour > 0 Then
                strFinalDurationString = dtmDuration.Hour & "h "
            End If
            If dtmDuration.Minute > 0 Then
                strFinalDurationString = strFinalDurationString & dtmDuration.Minute & "m "
            End If
            If dtmDuration.Second > 0 Then
                strFinalDurationString = strFinalDurationString & dtmDuration.Second & "s"
            End If

            form_Advanced.label_InputVideoDuration.Text = strFinalDurationString
            form_Advanced.label_InputVideoResolution.Text = intInputVideoWidth & "x" & intInputVideoHeight

            If boolNonSquarePixelMode = True Then
                form_Advanced.label_InputVideoResolution.Text = form_Advanced.label_InputVideoResolution.Text & " (NonSquare)"
            End If

        Else

            'Sets video duration and resolution to N/A if no video is detected.
            form_Advanced.label_InputVideoDuration.Text = "N/A"
            form_Advanced.label_InputVideoResolution.Text = "N/A"

        End If

        ' A bitrate of 0, meaning none was read, shows as N/A.
        If Not intInputVideoBitrate = 0 Then
            form_Advanced.label_InputVideoBitrate.Text = intInputVideoBitrate
        Else
            form_Advanced.label_InputVideoBitrate.Text = "N/A"
        End If

        'Check the audio settings against the configurations supported by WME

        If intInputAudioStreamCount > 0 Then

            'Define current method for Debuginfo writing
            strCurrentMethod = "Support/subMediaInfo_DetermineFileProperties/AudioStreamProcess"
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Action Called", False)

            form_Advanced.label_InputAudioCodec.Text = strInputAudioCodec

            'Force 2 channel audio if the option is selected
            If form_Advanced.checkBox_Force2ChannelAudio.Checked = True Then
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Forcing 2 Channel Audio Mode...", False)
                ' Forcing happens before the check below, so a forced value is never replaced by
                ' the default.
                intInputAudioChannels = 2
            End If

            ' Channel counts other than 1, 2, 6 or 8 fall back to 2. So does 0 from a missing
            ' value.
            Select Case intInputAudioChannels
                Case 1, 2, 6, 8
                    'Supported Channel configurations. 
                    'Check list here for supported configurations: http://msdn.microsoft.com/en-us/library/ms778980(VS.85).aspx
                Case Else
                    subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": This audio channel configuration is not supported by WME: " & intInputAudioChannels & ". Defaulting to 2 channels...", False)
                    intInputAudioChannels = 2
            End Select

            ' Unlisted rates, including 0 when none was read, fall back to 44100.
            Select Case lngInputAudioSamplingRate
                Case 96000, 88200, 48000, 44100, 32000, 22050, 16000, 11025, 8000
                    'Supported Sampling Rates
                    'Check list here for supported configurations: http://msdn.microsoft.com/en-us/library/ms778980(VS.85).aspx
                Case Else
                    subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": This audio sampling rate configuration is not supported by WME: " & lngInputAudioSamplingRate & ". Defaulting to 44100...", False)
                    lngInputAudioSamplingRate = 44100
            End Select

            ' Resolutions other than 16 or 24 bits, including 0, fall back to 16.
            Select Case intInputAudioResolution
                Case 16, 24
                    'Supported Sampling Resolutions
                    'Check list here for supported configurations: http://msdn.microsoft.com/en-us/library/ms778980(VS.85).aspx
                Case Else
                    subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": This audio resolution configuration is not supported by WME: " & intInputAudioResolution & ". Defaulting to 16...", False)
                    intInputAudioResolution = 16
            End Select

        End If

        ' Shows the channel count after forcing and defaults, not the source's own value.
        If Not intInputAudioChannels = 0 Then
            form_Advanced.label_InputAudioChannels.Text = intInputAudioChannels
        Else
            form_Advanced.label_InputAudioChannels.Text = "N/A"
        End If

        If Not intInputAudioBitrate = 0 Then
            form_Advanced.label_InputAudioBitrate.Text = intInputAudioBitrate
        Else
            form_Advanced.label_InputAudioBitrate.Text = "N/A"
        End If

        'Output success, set status label back to nothing.
        subSupport_UpdateStatus(Nothing)
        button_Start.Enabled = True

    End Sub

    Private Sub subSupport_DetermineOSPlatform()
        'Sub to determine what O/S we are running on.

        'Define current method for Debuginfo writing
        Dim strCurrentMethod As String = "Support Events/subSupport_DetermineOSPlatform"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        'Debuginfo the exact details of the OS.
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Platform: " & My.Computer.Info.OSFullName, False)

    End Sub

    ''' <summary>
    ''' Works from the input dimensions and aspect ratio left by the last analysis. The results go
    ''' to intOutputVideoWidth and intOutputVideoHeight, which reach the encoder only when automatic
    ''' scaling is on.
    ''' </summary>
    Private Sub subSupport_DetermineOutputResolution()
        'Sub to determine resolution from the Resolution slider bar and automatic Resolution selection modes, 
        'and then sets application data based upon the calculations.
        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_DetermineOutputResolution"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Take the trackbar and the global variables for the input video
        'and set up the global variables which will control the output resolution
        '------------------------------------------------------------------------------

        'Ensure we divide by 2 and multiply back by 2 so the output resolution is always even.
        'AVCHD 1440x1080 example 1080/2 = 540 * 0.25 * 2 = 270 (320x270)

        'Create variables, set them to the Resolution percentages used to take a guess at Resolution.
        Dim intOutputKnockdownVideoWidth As Integer
        Dim intOutputKnockdownVideoHeight As Integer
        ' Trackbar positions 0 to 3 select a quarter, half, three quarters and full size. The
        ' designer limits the bar to 0..3 and starts it at 3. Any other value would leave
        ' dblResolutionFraction at whatever it held before.
        Select Case trackBar_Resolution.Value
            Case 0
                dblResolutionFraction = 0.25
            Case 1
                dblResolutionFraction = 0.5
            Case 2
                dblResolutionFraction = 0.75
            Case 3
                dblResolutionFraction = 1.0
        End Select

        '------------------------------------------------------------------------------
        'Set our new Resolution values based on the current indicated resolution fraction.
        'The Round function returns whole numbers so no worries about decimals being a problem.
        '------------------------------------------------------------------------------

        intOutputKnockdownVideoWidth = CInt((intInputVideoWidth / 2) * dblResolutionFraction)
        intOutputKnockdownVideoHeight = CInt((intInputVideoHeight / 2) * dblResolutionFraction)

        ' Each dimension is halved, scaled, converted with CInt, then doubled, so the result is
        ' always even. CInt rounds halves to even. A 690 px width at Half gives 345 * 0.5 = 172.5,
        ' which becomes 172 and then 344. A 1366 px width gives 341.5, which becomes 342 and then
        ' 684. A 1920x1080 source at Half ends up as 960x540.
        intOutputVideoWidth = 2 * intOutputKnockdownVideoWidth
        intOutputVideoHeight = 2 * intOutputKnockdownVideoHeight

        ' With scaling on, the trackbar fraction is still applied first, and the TV fit multiplies
        ' that result further.
        If boolAutoScale Then

            '------------------------------------------------------------------------------
            'Forced Automatic Resolution Scaling is enabled.
            'This segment includes the Knockdown above, it just scales the resolution to fit the selected screen resolution.
            '------------------------------------------------------------------------------

            Dim arrTVResolution As String()
            ' Entries may carry a label in brackets, such as "1280x720 (720p)", and everything
            ' from the bracket on is dropped before splitting on "x". Each entry must keep the
            ' form width, x, height, or the split yields too few parts and indexing fails.
            If comboBox_AutoScale.SelectedItem.ToString.Contains("(") Then
                arrTVResolution = comboBox_AutoScale.SelectedItem.ToString.Trim.Substring(0, comboBox_AutoScale.SelectedItem.ToString.IndexOf("(")).Split("x")
            Else
                arrTVResolution = comboBox_AutoScale.SelectedItem.ToString.Trim.Split("x")
            End If
            intTVWidth = arrTVResolution(0)
            intTVHeight = arrTVResolution(1)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": TV Resolution: " & arrTVResolution(0) & "x" & arrTVResolution(1), False)

            ' The TV ratio is cut to its first six characters before the comparison, so 1280x720
            ' gives 1.7777 rather than 1.77777. A source reporting 1.778 therefore counts as wider
            ' than the TV and is fitted by width. The string round trip uses the current culture
            ' both ways, so it also holds where the decimal separator is a comma.
            Dim dblTVAspectRatio As Double = 0
            Dim dblVideoScale As Double = 0

            'Determine if we should resize base width or height of the output video based on provided resolution.
            If (intTVWidth / intTVHeight).ToString.Length >= 6 Then
                dblTVAspectRatio = (intTVWidth / intTVHeight).ToString.Substring(0, 6)
            Else
                dblTVAspectRatio = (intTVWidth / intTVHeight).ToString
            End If

            ' A TV wider than the video fits the video by height; otherwise it fits by width. Both
            ' scales use the input dimensions after any non-square adjustment, so this method has
            ' to run after that adjustment.
            If dblTVAspectRatio > dblInputVideoAspectRatio Then
                dblVideoScale = intTVHeight / intInputVideoHeight
            Else
                dblVideoScale = intTVWidth / intInputVideoWidth
            End If

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": TVAspectRatio: " & dblTVAspectRatio, False)
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": VideoScale: " & dblResolutionFraction, False)

            ' The scale is applied to the halved knockdown values and then doubled again, which
            ' keeps both sides even. A 1920x1080 source at Full on a 1280x720 target has knockdown
            ' 960x540 and scale 1280 / 1920 = 0.6667. That gives 2 * 640 by 2 * 360, or 1280x720.
            intOutputVideoWidth = 2 * Math.Round((intOutputKnockdownVideoWidth * dblVideoScale))
            intOutputVideoHeight = 2 * Math.Round((intOutputKnockdownVideoHeight * dblVideoScale))

        End If

        '------------------------------------------------------------------------------
        'Add text values to the GUI Boxes for the user to read.
        '------------------------------------------------------------------------------

        form_Advanced.label_OutputVideoResolution.Text = intOutputVideoWidth & "x" & intOutputVideoHeight
        subSupport_UpdateStatus(Nothing)

    End Sub

    ''' <summary>
    ''' True enables the controls and False locks them for encoding. Callers handle the Start button
    ''' separately.
    ''' </summary>
    Private Sub subSupport_EnableDisableFormControls(ByVal boolSwitch As Boolean)

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_EnableDisableFormControls"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Disable the various form controls to lock the form down during encoding.
        '------------------------------------------------------------------------------

        listView.Enabled = boolSwitch
        button_AddFiles.Enabled = boolSwitch
        button_RemoveFiles.Enabled = boolSwitch
        button_ClearAll.Enabled = boolSwitch

        comboBox_AutoScale.Enabled = boolSwitch
        labelStatic_OutputResolution.Enabled = boolSwitch
        trackBar_Resolution.Enabled = boolSwitch

        checkBox_SaveTo.Enabled = boolSwitch
        checkBox_JoinVideos.Enabled = boolSwitch
        checkbox_Autoshutdown.Enabled = boolSwitch

        form_Advanced.button_SaveSettings.Enabled = boolSwitch
        form_Advanced.radioButton_BitRateAuto.Enabled = boolSwitch
        form_Advanced.radioButton_BitRateCustom.Enabled = boolSwitch
        form_Advanced.comboBox_VideoCodec.Enabled = boolSwitch
        form_Advanced.comboBox_VideoMode.Enabled = boolSwitch
        form_Advanced.checkBox_Force2ChannelAudio.Enabled = boolSwitch
        form_Advanced.checkBox_ForceQualVBRAudio.Enabled = boolSwitch
        form_Advanced.checkBox_Subtitles.Enabled = boolSwitch

    End Sub

    Private Sub subSupport_ListView_AddFiles(ByVal arrFiles() As String)

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_ListView_AddFiles"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'There are files which need adding to the listView.
        '------------------------------------------------------------------------------

        Dim boolFileTypeIsSupported As Boolean
        Dim strFileExtension As String
        Dim strCurrentFileTypeEvaluation As String

        'Loop through the array of files passed to the method, and process each.
        For Each file As String In arrFiles

            'Get the extension of the file. Add a . to the first character of the filename string.
            'This way the extension is taken without its separator, and files without one are handled
            strFileExtension = file.Substring(("." & file).LastIndexOf("."))

            'Set the initial filetype check variable to FALSE (unsupported until proven otherwise!)
            boolFileTypeIsSupported = False

            'If the file type we're working with is in our supported type array, toggle the boolean value to allow
            For Each strCurrentFileTypeEvaluation In arrSupportedFormats
                ' The extension is compared without its dot and ignoring case. Paths already in the
                ' list are not checked, so the same file can be queued twice.
                If strCurrentFileTypeEvaluation.ToUpper = strFileExtension.ToUpper Then boolFileTypeIsSupported = True
            Next

            'File type is allowed and has been determined. Add to the list of files to encode.
            If boolFileTypeIsSupported = True Then
                listView.Items.Add(file)
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Added: " & file, False)
            Else
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Ignored: " & file, False)
            End If

        Next

        'If we only have one item to encode, activate subMediaInfo_DetermineFileProperties so we get the screen data into the boxes
        If listView.Items.Count = 1 Then
            ' The file is analysed only when the queue holds exactly one item. Adding to a longer
            ' queue leaves the labels as they were.
            subMediaInfo_DetermineFileProperties(listView.Items.Item(0).Text)
        End If

    End Sub

    Private Sub subSupport_ListView_Update()

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_ListView_Update"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Display the file name in the status strip
        '------------------------------------------------------------------------------

        If listView.SelectedItems.Count > 1 Then
            subSupport_UpdateStatus("Selected " & listView.SelectedItems.Count & " items")
        ElseIf listView.SelectedItems.Count = 1 Then
            ' Every single selection runs a full MediaInfo analysis, which also recomputes the
            ' output resolution.
            subMediaInfo_DetermineFileProperties(listView.SelectedItems.Item(0).Text)
            subSupport_UpdateStatus("Selected: " & My.Computer.FileSystem.GetFileInfo(listView.SelectedItems.Item(0).Text).Name)
        Else
            subSupport_UpdateStatus(Nothing)
        End If

        'Clear the input labels if we aren't displaying anything
        If Not listView.SelectedItems.Count = 1 Then
            ' Only duration, video bitrate and resolution are cleared; codec and audio labels keep
            ' their last values.
            form_Advanced.label_InputVideoDuration.Text = Nothing
            form_Advanced.label_InputVideoBitrate.Text = Nothing
            form_Advanced.label_InputVideoResolution.Text = Nothing
        End If

    End Sub

    ''' <summary>
    ''' /AUTO and /VERBOSE are matched ignoring case. Any other argument is queued only if it names
    ''' an existing file; everything else is dropped without a message.
    ''' </summary>
    Private Sub subSupport_ParseCommandLine()

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Support Events/subSupport_ParseCommandLine"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Handles parsing files or directories passed as arguments from explorer (menu options etc)
        '------------------------------------------------------------------------------

        Try
            Dim cmdArguments As ReadOnlyCollection(Of String)
            cmdArguments = My.Application.CommandLineArgs
            Dim arrInputFiles As String() = Nothing
            Dim intCMDInstance As Integer = 0
            Dim intFilesCount As Integer = 0

            'Determine if arguments were passed from the command line to the application.
            If Not cmdArguments.Count() > 0 Then
                Exit Sub
            Else

                For intCMDInstance = 0 To cmdArguments.Count() - 1
                    subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Argument: " & cmdArguments(intCMDInstance).ToUpper, False)
                    Select Case cmdArguments(intCMDInstance).ToUpper

                        ' /AUTO checks only that some argument follows it, not that the argument
                        ' is a file.
                        Case "/AUTO"
                            'Automatic mode has been called. All arguments following this in the command line should 
                            'be files we should automatically add to the list and start encoding without any user intervention
                            If (intCMDInstance + 1) < cmdArguments.Count Then
                                'Setting AutomaticMode to True activates the encoding when the form loads.
                                boolAutomaticMode = True
                            Else
                                ' Throwing ends the loop early, so files listed before /AUTO are
                                ' not queued either.
                                Throw New System.Exception("Automatic mode was specified, but no files were specified!")
                            End If
                        Case "/VERBOSE"
                            'Verbose debugging was requested
                            boolDebugVerbose = True
                        Case Else
                            'Argument is an existing file, add it to the list of input files.
                            If My.Computer.FileSystem.FileExists(cmdArguments(intCMDInstance)) Then
                                'Resize the array containing the files and add the found string from the cmdArguments collection.
                                ReDim Preserve arrInputFiles(intFilesCount)
                                arrInputFiles(UBound(arrInputFiles)) = cmdArguments(intCMDInstance)
                                intFilesCount = intFilesCount + 1
                            End If
                    End Select
                Next
            End If

            'Add the files we specified at the command line to the ListView
            If arrInputFiles IsNot Nothing AndAlso arrInputFiles.Length > 0 Then
                ' These files go through the same extension check as dialog and drop input.
                subSupport_ListView_AddFiles(arrInputFiles)
            End If

        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
        End Try

    End Sub

#End Region

#Region "Encoding"

    ''' <summary>
    ''' Encodes the queue top to bottom on the UI thread. Codec, mode and bitrate settings are read
    ''' from the forms once per batch; file properties are read once per file.
    ''' </summary>
    Private Sub subEncode_ProcessFiles()

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_ProcessFiles"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Reset booleans for Batch queue processing and user cancelling flags.
        '------------------------------------------------------------------------------

        boolBatchComplete = False
        ' Both flags are cleared per batch so that an earlier Stop does not end this batch at
        ' once.
        boolStopButtonPressed = False
        boolTwoPass = False

        '------------------------------------------------------------------------------
        'Based on the form's currently selected codecs and settings interpret and utilize these throughout the application.
        '------------------------------------------------------------------------------

        Dim strVideoCodec As String = Nothing
        ' Any index outside 0..2 leaves strVideoCodec Nothing.
        Select Case form_Advanced.comboBox_VideoCodec.SelectedIndex
            Case 0
                strVideoCodec = "WMV8"
            Case 1
                strVideoCodec = "WMV9"
            Case 2
                strVideoCodec = "WVC1"
        End Select

        ' Indexes 1 to 3 turn on two passes, and only index 4 uses quality-based VBR for video. An
        ' unmatched index leaves the previous modes in place.
        Select Case form_Advanced.comboBox_VideoMode.SelectedIndex
            Case 0
                'CBR Video / Audio
                wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
            Case 1
                'CBR Video / CBR Audio - 2Pass
                wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                boolTwoPass = True
            Case 2
                'VBR Unconstrained (Bitrate VBR)/ CBR Audio - 2Pass
                wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                boolTwoPass = True
            Case 3
                'VBR Constrained (Peak Bitrate VBR)/ CBR Audio - 2Pass
                wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                boolTwoPass = True
            Case 4
                'VBR Single Pass Quality Based / VBR Audio
                wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
        End Select

        ' Forcing quality VBR audio overrides the audio mode chosen above, including in the
        ' two-pass modes.
        If form_Advanced.checkBox_ForceQualVBRAudio.Checked Then
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Forcing Quality Based VBR Audio Mode...", False)
            wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
        End If

        'We'll set the quality selection and bitrate values for audio and video here...

        'Video and Audio Bitrate Variables
        Dim intVideoVariableQuality As Integer = 0
        Dim intAudioVariableQuality As Integer = 0
        'Fixed output values instead of being assumed.
        Dim intPreferredVideoBitRate As Integer = 0
        Dim intPreferredAudioBitRate As Integer = 0
        Dim intPreferredVideoBitRateMax As Integer = 0
        Dim intPreferredAudioBitRateMax As Integer = 0

        '-----------------------------------------------------------------------------
        'Define the Video Bitrates (Multiply by 1000, default value is Kbps)
        '------------------------------------------------------------------------------

        If wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED Then
            'Quality Based VBR Video
            intVideoVariableQuality = CInt(form_Advanced.numericUpDown_QualityBasedVBRVideoQuality.Value)
        Else
            'Bitrate Quality
            intPreferredVideoBitRate = CInt(form_Advanced.numericUpDown_VideoBitrate.Value * 1000)
            ' A box value of 1500 gives 1,500,000. The maximum is read only for peak VBR and stays
            ' 0 otherwise.
            If wmeVideoBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK Then
                intPreferredVideoBitRateMax = CInt(form_Advanced.numericUpDown_MaxVideoBitrate.Value * 1000)
            End If
        End If

        '------------------------------------------------------------------------------
        'Define the audio quality for quality based VBR, or the audio bitrate otherwise.
        '------------------------------------------------------------------------------

        If wmeAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED Then

            ' Any other index leaves the audio quality at 0.
            Select Case form_Advanced.comboBox_QualityBasedVBRAudioQuality.SelectedIndex
                Case 0
                    'Highest Audio Quality
                    intAudioVariableQuality = 98
                Case 1
                    'High Audio Quality
                    intAudioVariableQuality = 90
                Case 2
                    'Medium Audio Quality
                    intAudioVariableQuality = 75
                Case 3
                    'Low Audio Quality
                    intAudioVariableQuality = 50
                Case 4
                    'Lowest Audio Quality
                    intAudioVariableQuality = 25
                Case 5
                    'Minimum Audio Quality
                    intAudioVariableQuality = 10
            End Select
        Else
            'Bitrate Audio
            Select Case form_Advanced.comboBox_AudioBitrate.SelectedIndex
                ' Values are bits per second from highest to lowest, so the combo's item order
                ' must match this table. An unmatched index leaves 0.
                Case 0
                    intPreferredAudioBitRate = 1411200
                Case 1
                    intPreferredAudioBitRate = 768000
                Case 2
                    intPreferredAudioBitRate = 705600
                Case 3
                    intPreferredAudioBitRate = 640000
                Case 4
                    intPreferredAudioBitRate = 440000
                Case 5
                    intPreferredAudioBitRate = 384000
                Case 6
                    intPreferredAudioBitRate = 352800
                Case 7
                    intPreferredAudioBitRate = 320000
                Case 8
                    intPreferredAudioBitRate = 256000
                Case 9
                    intPreferredAudioBitRate = 192000
                Case 10
                    intPreferredAudioBitRate = 160000
                Case 11
                    intPreferredAudioBitRate = 128000
                Case 12
                    intPreferredAudioBitRate = 96000
                Case 13
                    intPreferredAudioBitRate = 80000
                Case 14
                    intPreferredAudioBitRate = 64000
                Case 15
                    intPreferredAudioBitRate = 48000
                Case 16
                    intPreferredAudioBitRate = 40000
                Case 17
                    intPreferredAudioBitRate = 32000
                Case 18
                    intPreferredAudioBitRate = 22000
                Case 19
                    intPreferredAudioBitRate = 20000
                Case 20
                    intPreferredAudioBitRate = 17000
                Case 21
                    intPreferredAudioBitRate = 16000
                Case 22
                    intPreferredAudioBitRate = 12000
                Case 23
                    intPreferredAudioBitRate = 10000
                Case 24
                    intPreferredAudioBitRate = 8000
                Case 25
                    intPreferredAudioBitRate = 6000
                Case 26
                    intPreferredAudioBitRate = 5000
                Case 27
                    intPreferredAudioBitRate = 4000
            End Select
        End If

        'Disable the various form controls to lock the form down during encoding.
        subSupport_EnableDisableFormControls(False)
        button_Start.Enabled = False
        ' DoEvents lets the locked controls repaint before the first, possibly long, analysis.
        Application.DoEvents()

        While listView.Items.Count > 0

            '------------------------------------------------------------------------------
            'Repeat the processing of files until the list box no longer has anything in it to encode.
            '------------------------------------------------------------------------------

            'Create a brand new encoder instance and take the first file in the list.
            objEncoder = New class_Encoder
            ' A new class_Encoder is created for each file. objEncoder also serves the Stop
            ' button, the close check and the progress timer, so those act on the current file's
            ' encoder.
            Dim currentItemInList As ListViewItem = listView.Items.Item(0)

            'Define Output variable
            Try
                '------------------------------------------------------------------------------
                'Analyse the input file to set up the variables used for encoding.
                '------------------------------------------------------------------------------

                subSupport_UpdateStatus("Analysing file...")
                ' Each file is analysed again at encode time, so the properties used belong to
                ' this file whatever was selected before.
                strInputFileName = currentItemInList.Text
                subMediaInfo_DetermineFileProperties(strInputFileName)
                ' The analysis re-enables Start only when it completes; otherwise this file stops the batch.
                If Not button_Start.Enabled Then Throw New System.Exception("Unable to analyse " & strInputFileName)

                '------------------------------------------------------------------------------
                'Call the pre-processing script.
                '------------------------------------------------------------------------------

                subEncode_RunPreProcessingScriptlet(strInputFileName)

                '------------------------------------------------------------------------------
                'Define output filename string
                '------------------------------------------------------------------------------

                'Input files that are already WMV get "-1" appended so they are not overwritten.
                If Not strOutputFileNameOverride = Nothing Then
                    strOutputFileName = strOutputFileNameOverride
                Else
                    ' Inputs that are already WMV get "-1" added so the output does not overwrite
                    ' the source: "C:\Videos\clip.wmv" becomes "C:\Videos\clip-1.WMV". A name in
                    ' strOutputFileNameOverride wins over both rules.
                    If My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.ToUpper.Contains("WMV") Then
                        strOutputFileName = IO.Path.ChangeExtension(My.Computer.FileSystem.GetFileInfo(strInputFileName).FullName, Nothing) & "-1.WMV"
                    Else
                        strOutputFileName = IO.Path.ChangeExtension(My.Computer.FileSystem.GetFileInfo(strInputFileName).FullName, Nothing) & ".WMV"
                    End If
                End If

                button_Start.Enabled = True
                Application.DoEvents()
            Catch ex As Exception
                subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
                subSupport_UpdateStatus("Analysis Failed")

                'Stop the encoding process due to an error.
                subSupport_EnableDisableFormControls(True)
                button_Start.Enabled = True
                objEncoder.Dispose()
                ' An exception here ends the whole batch, not just this file, and leaves the item
                ' at the top of the queue.
                Exit Sub
            End Try

            '------------------------------------------------------------------------------
            'Check for the presence of an output directory and set it
            '------------------------------------------------------------------------------

            If Not strOutputFolder = Nothing And My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then
                ' If the chosen folder has gone since the batch started, output falls back to the
                ' source folder without a message. The Start handler checks the folder only once,
                ' before the batch.
                strOutputFileName = strOutputFolder & "\" & My.Computer.FileSystem.GetFileInfo(strOutputFileName).Name
            End If

            Try

                ' Runs per file, after the pre script, so it uses this file's channel count and
                ' reads whatever registry values are present at that moment.
                subEncode_RegistryPrepare()

                '------------------------------------------------------------------------------
                'Set up the encoder profile from the input file properties and the selected settings
                '------------------------------------------------------------------------------

                If intInputVideoStreamCount > 0 Then
                    ' Video settings are applied only when a video stream was found; an audio-only
                    ' file sets none of them.
                    objEncoder.ProfileVideoStreamCount = intInputVideoStreamCount
                    objEncoder.ProfileVideoCodec = strVideoCodec
                    objEncoder.ProfileVideoBitRateMode = wmeVideoBitRateMode

                    '------------------------------------------------------------------------------
                    'Quality and bit rate settings as determined above.
                    '------------------------------------------------------------------------------
                    objEncoder.ProfileVideoCompressionQuality = intVideoVariableQuality
                    objEncoder.ProfileVideoBitRate = intPreferredVideoBitRate
                    objEncoder.ProfileVideoBitRateMax = intPreferredVideoBitRateMax
                    ' The rate reaches the encoder still in thousandths, for example 29970 for
                    ' 29.97 frames per second.
                    objEncoder.ProfileVideoFrameRate = CInt(dblInputVideoFrameRate)

                    'Set the buffer size from the application settings.
                    objEncoder.ProfileVideoBufferSize = My.Settings.VideoBufferSize

                    'Set the maximum buffer size from the application settings.
                    objEncoder.ProfileVideoBufferMax = My.Settings.VideoBufferMax

                    'Set the image sharpness from the application settings.
                    objEncoder.ProfileVideoImageSharpness = My.Settings.VideoImageSharpness

                    'Set the keyframe distance from the application settings.
                    objEncoder.ProfileVideoKeyframeDistance = My.Settings.VideoKeyFrameDistance

                    '------------------------------------------------------------------------------
                    'Set the output resolution based on the Autoscale setting, and size the PostView window accordingly.
                    '------------------------------------------------------------------------------
                    If boolAutoScale Then
                        'Auto scaling is enabled
                        objEncoder.ProfileVideoHeight = intOutputVideoHeight
                        objEncoder.ProfileVideoWidth = intOutputVideoWidth
                        ' PostView is sized to half the output, or half the input when scaling is
                        ' off. A 1280x720 output gives a 640x360 window.
                        form_PostView.Height = CInt(intOutputVideoHeight / 2)
                        form_PostView.Width = CInt(intOutputVideoWidth / 2)
                    Else
                        objEncoder.ProfileVideoHeight = intInputVideoHeight
                        objEncoder.ProfileVideoWidth = intInputVideoWidth
                        form_PostView.Height = CInt(intInputVideoHeight / 2)
                        form_PostView.Width = CInt(intInputVideoWidth / 2)
                    End If

                End If

                If intInputAudioStreamCount > 0 Then
                    objEncoder.ProfileAudioStreamCount = intInputAudioStreamCount

                    objEncoder.ProfileAudioBitRateMode = wmeAudioBitRateMode
                    objEncoder.ProfileAudioCompressionQuality = intAudioVariableQuality
                    objEncoder.ProfileAudioBitRate = intPreferredAudioBitRate
                    objEncoder.ProfileAudioBitRateMax = intPreferredAudioBitRateMax

                    objEncoder.ProfileAudioResolution = intInputAudioResolution
                    objEncoder.ProfileAudioSamplingRate = CInt(lngInputAudioSamplingRate)
                    objEncoder.ProfileAudioChannels = intInputAudioChannels

                    ' The audio codec is always WMAPRO, whatever the source.
                    objEncoder.ProfileAudioCodec = "WMAPRO"
                End If

                ' Sources and destination are set even for scripted formats with no detected
                ' streams.
                objEncoder.ProfileAudioStreamSource = strInputFileName
                objEncoder.ProfileVideoStreamSource = strInputFileName
                objEncoder.ProfileVideoDestination = strOutputFileName

                '------------------------------------------------------------------------------
                'Write the meta-information
                '------------------------------------------------------------------------------
                objEncoder.ProfileInfoTitle = My.Computer.FileSystem.GetFileInfo(strInputFileName).Name.Replace(My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension, Nothing)
                objEncoder.ProfileInfoDescription = "Created with Encode360"
                objEncoder.ProfileInfoAuthor = "Encode360"
                objEncoder.ProfileInfoCopyright = ""

                '------------------------------------------------------------------------------
                'Do no cropping, ever. 
                '------------------------------------------------------------------------------

                objEncoder.ProfileVideoCropping = False
                objEncoder.ProfileVideoCropTop = 0
                objEncoder.ProfileVideoCropBottom = 0
                objEncoder.ProfileVideoCropLeft = 0
                objEncoder.ProfileVideoCropRight = 0

                'Set two pass encoding as determined by the selected video mode.
                objEncoder.ProfileVideoTwoPass = boolTwoPass

                'Update the status before actually encoding, since this part of the routine takes a while.
                subSupport_UpdateStatus("Building profile...")

                '------------------------------------------------------------------------------
                'All settings have been set. Build the profile.
                '------------------------------------------------------------------------------

                objEncoder.BuildProfile()

                '------------------------------------------------------------------------------
                'Start the encoder.
                '------------------------------------------------------------------------------

                subSupport_UpdateStatus("Starting Encoder...")
                objEncoder.SpinUp()

                ' A failed start stops the encoder before throwing, so the Catch below can dispose
                ' it and re-enable the form.
                If objEncoder.ErrorOccured Then
                    objEncoder.SpinDown()
                    Throw New System.Exception("An error occurred while encoding this file")
                End If

                'Status is now available for progress bar updates
                boolStatusAvailable = objEncoder.StatusAvailable
                button_Start.Enabled = True
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Encode has started successfully", False)

                '------------------------------------------------------------------------------
                'Wait, checking every second whether the next encode should be started.
                '------------------------------------------------------------------------------

                boolStartNext = False
                ' The wait runs on the UI thread, and DoEvents lets clicks and the progress timer
                ' run between one-second sleeps. Only code reached from the message pump can set
                ' boolStartNext, so the loop ends up to a second after it is set.
                While boolStartNext = False
                    'Process any pending GUI updates before pausing for one second.
                    Application.DoEvents()
                    Thread.Sleep(1000)
                End While

                '------------------------------------------------------------------------------
                'Encoding must have completed, run the post processing scriptlets etc.
                '------------------------------------------------------------------------------

                subEncode_RunPostProcessingScriptlet(strInputFileName)

                '------------------------------------------------------------------------------
                'User has stopped the batch encoding process.
                '------------------------------------------------------------------------------

                If boolStopButtonPressed = True Then
                    ' For a cancelled file the post script above has already run. The item stays
                    ' in the list and the encoder is disposed.
                    subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": Encoding was cancelled", False)
                    subSupport_UpdateStatus("Encoding Cancelled")
                    subSupport_EnableDisableFormControls(True)
                    objEncoder.Dispose()
                    Exit Sub
                End If

            Catch ex As Exception
                subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
                subSupport_UpdateStatus("Encoding Failed")
                subEncode_RegistryCleanup()
                subSupport_EnableDisableFormControls(True)
                objEncoder.Dispose()
                Exit Sub
            End Try

            '------------------------------------------------------------------------------
            'Remove the file we've just encoded from the list.
            'Either begin encoding the next file, or exit the loop if we're done.
            '------------------------------------------------------------------------------

            listView.Items.Remove(currentItemInList)
            ' An item leaves the queue only after a completed encode. After a failure or cancel it
            ' stays at the top, so the next start begins with it again.
            objEncoder.Dispose()

        End While

        'Batch conversion has completed
        boolBatchComplete = True

        '------------------------------------------------------------------------------
        'Shutdown the entire PC if the user opts for that feature
        '------------------------------------------------------------------------------

        If checkbox_Autoshutdown.Checked Then
            ' The "{(Shutdown)}" moniker asks WMI for the shutdown privilege that Win32Shutdown
            ' needs. This runs only when the whole queue finished, because a cancel or error
            ' returns earlier.
            Dim objWMIService As Object = GetObject("winmgmts:{(Shutdown)}")
            Dim objItems As Object = objWMIService.ExecQuery("Select * from Win32_OperatingSystem")
            Dim objItem As Object
            For Each objItem In objItems
                objItem.Win32Shutdown(8)
            Next
        End If

        '------------------------------------------------------------------------------
        'Exit application if the system is in automatic mode.
        '------------------------------------------------------------------------------

        If boolAutomaticMode Then
            ' Automatic mode ends the process here, before the controls are re-enabled.
            Environment.Exit(0)
        End If

        'Enable the various form controls again for any manual batch process options
        subSupport_EnableDisableFormControls(True)

    End Sub

    ''' <summary>
    ''' Reads the current decoder and splitter settings into fields before overwriting them for this
    ''' encode. A missing key or value reads as Nothing or "", and both compare equal to "" in VB.
    ''' subEncode_RegistryCleanup skips those, so a setting that did not exist before keeps what is
    ''' written here. These reads sit outside the Try, so a failure propagates to
    ''' subEncode_ProcessFiles and fails the file.
    ''' </summary>
    Private Sub subEncode_RegistryPrepare()

        'Sub to handle preserving original registry settings for applications we are changing for encoding. 
        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_RegistryPrepare"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Grab current settings, set them in the variables for later. 
        '------------------------------------------------------------------------------

        'Save the ffdshow_audio MP3 option key.
        strFFDShowMP3PreserveKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow_audio", "mp3", "")
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": strFFDShowMP3PreserveKey: " & strFFDShowMP3PreserveKey, False)

        'Save various subtitle related keys.
        strFFDShowIsSubtitlesPreserveKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow\default", "isSubtitles", "")
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": strFFDShowIsSubtitlesPreserveKey: " & strFFDShowIsSubtitlesPreserveKey, False)
        strFFDShowSubExtPreserveKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow", "subSearchExt", "")
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": strFFDShowSubExtPreserveKey: " & strFFDShowSubExtPreserveKey, False)

        'Save the AC3Filter output channel mask, since this is the only place that controls LFE activity.
        strAC3FilterOutputMaskPreserveKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\AC3Filter\preset\Default", "mask", "")
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": strAC3FilterOutputMaskPreserveKey: " & strAC3FilterOutputMaskPreserveKey, False)

        'HKCU\Software\Haali\Matroska Splitter\ audio.languages -> english/eng
        strHaaliAudioLanguagesPreserveKey = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Haali\Matroska Splitter", "audio.languages", "")
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": strHaaliAudioLanguagesPreserveKey: " & strHaaliAudioLanguagesPreserveKey, False)

        ' A failure stops the remaining writes but is only logged. The encode then goes ahead with
        ' whatever had already been changed.
        Try

            '------------------------------------------------------------------------------
            'Overwrite the current configuration settings to force encoding to take place as designed. 
            '------------------------------------------------------------------------------

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Changing Keys...", False)

            'Disable the ffdshow MP3 audio option. Preserved earlier.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow_audio", "mp3", "0", RegistryValueKind.DWord)

            'Enable or disable ffdshow subtitles depending on the subtitle option in the Advanced form.
            If form_Advanced.checkBox_Subtitles.Checked Then
                ' The subtitle extension list is written only when subtitles are on. Turning
                ' subtitles off leaves subSearchExt as it was.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow\default", "isSubtitles", "1", RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow", "subSearchExt", "utf;idx;sub;srt;smi;rt;txt;ssa;aqt;mpl;usf;ass", RegistryValueKind.String)
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow\default", "isSubtitles", "0", RegistryValueKind.DWord)
            End If

            'Sets AC3Filter's output channel mask depending on the number of audio channels.
            Dim intAC3FilterOutputMask As Integer = 0
            Select Case intInputAudioChannels
                Case 6
                    'Allows 5.1 input in the WM Encoder by forcing the audio output as 5.1
                    intAC3FilterOutputMask = 63
                    ' 63 is written only for six-channel input, and every other count writes 0.
                    ' The channel count here is the one left after forcing and defaulting in
                    ' subMediaInfo_DetermineFileProperties.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\AC3Filter\preset\Default", "mask", intAC3FilterOutputMask, RegistryValueKind.DWord)
                Case Else
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\AC3Filter\preset\Default", "mask", "0", RegistryValueKind.DWord)
            End Select

            'Forces output audio language for the Haali splitter (Used for MKV files)
            Dim strHaaliAudioLanguage As String
            ' Takes the three characters after the first "(" of the selected entry, so "Name
            ' (abc)" gives "abc". Without a bracket, IndexOf returns -1 and the first three
            ' characters are used. Fewer than three characters after the bracket make Substring
            ' throw.
            strHaaliAudioLanguage = form_Advanced.comboBox_PreferredLanguage.SelectedItem.ToString.Substring(form_Advanced.comboBox_PreferredLanguage.SelectedItem.ToString.IndexOf("(") + 1, 3)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Haali\Matroska Splitter", "audio.languages", strHaaliAudioLanguage, RegistryValueKind.String)

        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the registry entries changed for a processing task to their original values.
    ''' </summary>
    Public Sub subEncode_RegistryCleanup()
        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_RegistryCleanup"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Reset registry settings back to the preserved values
        '------------------------------------------------------------------------------

        Try

            '------------------------------------------------------------------------------
            'Restore the various application settings to what they were before the encoding process started.
            '------------------------------------------------------------------------------

            'Reset MP3 option back to original configuration. 
            If Not strFFDShowMP3PreserveKey = "" Then
                ' Each value is written back only if something was saved. The value kinds match
                ' those written in subEncode_RegistryPrepare: DWord for numbers, String for text.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow_audio", "mp3", strFFDShowMP3PreserveKey, RegistryValueKind.DWord)
            End If

            'Restore the various ffdshow subtitle keys from the variables we set up earlier.
            If Not strFFDShowIsSubtitlesPreserveKey = "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow\default", "isSubtitles", strFFDShowIsSubtitlesPreserveKey, RegistryValueKind.DWord)
            End If
            If Not strFFDShowSubExtPreserveKey = "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GNU\ffdshow", "subSearchExt", strFFDShowSubExtPreserveKey, RegistryValueKind.String)
            End If

            'Restore LFE output settings back to original configuration.
            If Not strAC3FilterOutputMaskPreserveKey = "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\AC3Filter\preset\Default", "mask", strAC3FilterOutputMaskPreserveKey, RegistryValueKind.DWord)
            End If

            'Restores the originally selected audio language.
            'Empty preserved values are not written back.
            If Not strHaaliAudioLanguagesPreserveKey = "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Haali\Matroska Splitter", "audio.languages", strHaaliAudioLanguagesPreserveKey, RegistryValueKind.String)
            End If

        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
        End Try

    End Sub

    ''' <summary>
    ''' Looks for PreProcess.VBS in a folder next to the executable, named after the input's
    ''' extension without its dot. An input with no extension makes Substring(1) throw before the
    ''' Try, which fails the analysis step in subEncode_ProcessFiles.
    ''' </summary>
    Private Sub subEncode_RunPreProcessingScriptlet(ByVal strInputFileName As String)
        'Runs the pre-processing script for the input file's format, if one exists.

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_RunPreProcessingScriptlet"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Check for the existence of a preprocessing script and call it
        '------------------------------------------------------------------------------

        Dim strPreScriptPath As String = Nothing

        'Attempt to establish whether or not there is a preprocessing script file
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.Substring(1) & "\PreProcess.VBS") Then

            'There exists a PreProcess.VBS script file
            strPreScriptPath = My.Application.Info.DirectoryPath & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.Substring(1) & "\PreProcess.VBS"

        End If

        '------------------------------------------------------------------------------
        'Check for the existence of a preprocessing subtitle script
        '------------------------------------------------------------------------------

        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.Substring(1) & "\PreProcess.SUB") And Not form_Advanced.checkBox_Subtitles.Checked Then

            'Since subtitles are disabled, ignore the preprocessing script.
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Ignore Subtitle PreProcessing Scriptlet. Subtitles are disabled: " & strPreScriptPath & " ", False)
            ' A PreProcess.SUB file in the same folder marks the script as subtitle-only. With
            ' subtitles off, the script is skipped even though it exists.
            strPreScriptPath = Nothing
        End If

        'Run the pre-process script if it is valid.
        If Not strPreScriptPath = Nothing Then

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PreProcessing Scriptlet Found: " & strPreScriptPath, False)
            Try

                '------------------------------------------------------------------------------
                'Use the value of the user-defined preferred audio language to make the selection
                '------------------------------------------------------------------------------

                Dim strPreferredLanguage As String
                strPreferredLanguage = form_Advanced.comboBox_PreferredLanguage.SelectedItem.ToString.Substring(form_Advanced.comboBox_PreferredLanguage.SelectedItem.ToString.IndexOf("(") + 1, 3)

                '------------------------------------------------------------------------------
                'Run the PreProcess.vbs script
                '------------------------------------------------------------------------------
                button_Start.Enabled = False
                subSupport_UpdateStatus("Executing PreProcessing Scriptlet...")

                'Create a process to run the script
                Dim procPrescript As New Process
                procPrescript.StartInfo.UseShellExecute = False
                procPrescript.StartInfo.RedirectStandardOutput = True
                procPrescript.StartInfo.CreateNoWindow = True
                procPrescript.StartInfo.FileName = "CScript.Exe"
                ' The arguments are the script path and the input path, each quoted, then the
                ' three-letter language code unquoted. //NoLogo keeps the script host's banner out
                ' of the logged output.
                procPrescript.StartInfo.Arguments = ("//NoLogo """ & strPreScriptPath & """ """ & strInputFileName & """ " & strPreferredLanguage)

                'Start the script as a Cscript.exe process. Wait for this thing to exit/crash.
                procPrescript.Start()
                ' The output is read to its end first, so a script that fills the pipe is not left blocked.
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Results: " & vbNewLine & vbNewLine & procPrescript.StandardOutput.ReadToEnd, False)
                ' Blocks the UI thread until the script exits, with no timeout.
                procPrescript.WaitForExit()

                Select Case procPrescript.ExitCode
                    ' Exit codes 0 and 2 both count as success here, while the post script accepts
                    ' only 0.
                    Case 0, 2
                        'Success!
                        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PreProcessing Scriptlet completed successfully", False)
                    Case Else
                        'Failure
                        Throw New System.Exception("PreProcessing Scriptlet failed. Errorcode: " & CStr(procPrescript.ExitCode))
                End Select

            Catch ex As Exception
                subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
                ' Failures are logged and swallowed, so the file is still encoded after a failed
                ' pre script.
                Exit Sub
            End Try
        Else
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PreProcessing Scriptlet not found: " & strPreScriptPath, False)
        End If

    End Sub

    Private Sub subEncode_RunPostProcessingScriptlet(ByVal strInputFileName As String)
        'Runs the post-processing script for the input file's format, if one exists.

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_RunPostProcessingScriptlet"
        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Event Raised", False)

        '------------------------------------------------------------------------------
        'Check for the existence of a postprocessing script and call it
        '------------------------------------------------------------------------------

        Dim strPostScriptPath As String = Nothing

        'Attempt to establish whether or not there is a postprocessing script file
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.Substring(1) & "\PostProcess.VBS") Then

            'There exists a PostProcess.VBS script file
            strPostScriptPath = My.Application.Info.DirectoryPath & "\" & My.Computer.FileSystem.GetFileInfo(strInputFileName).Extension.Substring(1) & "\PostProcess.VBS"

        End If

        'Run the post process script if it is valid.
        If Not strPostScriptPath = Nothing Then

            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PostProcessing Scriptlet Found: " & strPostScriptPath, False)
            Try

                '------------------------------------------------------------------------------
                'Run the PostProcess.vbs script to perform FixChunk calls etc.
                '------------------------------------------------------------------------------
                button_Start.Enabled = False
                subSupport_UpdateStatus("Executing PostProcessing Scriptlet...")

                'Create a process to run the script
                Dim procPostScript As New System.Diagnostics.Process
                procPostScript.StartInfo.UseShellExecute = False
                procPostScript.StartInfo.RedirectStandardOutput = True
                procPostScript.StartInfo.CreateNoWindow = True
                procPostScript.StartInfo.FileName = "CScript.Exe"
                ' The post script receives only the input path, not the output file or the
                ' language.
                procPostScript.StartInfo.Arguments = ("//NoLogo """ & strPostScriptPath & """ """ & strInputFileName & """")

                'Start the script as a Cscript.exe process. Wait for this thing to exit/crash.
                procPostScript.Start()
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Results: " & vbNewLine & vbNewLine & procPostScript.StandardOutput.ReadToEnd, False)
                procPostScript.WaitForExit()
                Select Case procPostScript.ExitCode
                    Case 0
                        'Success!
                        subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PostProcessing Scriptlet completed successfully", False)
                    Case Else
                        'Failure
                        MsgBox("test: -" & CStr(procPostScript.ExitCode) & "-")
                        Throw New System.Exception("PostProcessing Scriptlet failed. Errorcode: " & CStr(procPostScript.ExitCode))
                End Select

            Catch ex As Exception
                subSupport_LogDebugInfo("[ERROR] " & strCurrentMethod & ": " & ex.Message, True)
                ' As with the pre script, a failure is logged and the caller carries on.
                Exit Sub
            End Try

        Else
            subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": PostProcessing Scriptlet not found: " & strPostScriptPath, False)
        End If

    End Sub

    ''' <summary>
    ''' Runs every 1000 ms on the UI thread. Exceptions are logged as warnings and do not stop the
    ''' timer.
    ''' </summary>
    Private Sub subEncode_EventPercentCompleteTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerPercentComplete.Tick

        'Declare and Initialise Variables & Objects
        Dim strCurrentMethod As String = "Encode Events/subEncode_EventPercentCompleteTick"

        Try

            '------------------------------------------------------------------------------
            'Check if we have status messages. If so, update the percentage bar.
            '------------------------------------------------------------------------------

            'Determine if two pass encoding is enabled.  If only one pass is used, WM Encoder can send status 
            'information through the event handler. With two pass encoding, no status information is sent 
            'until after the second pass has started.  In this case there is no way to determine progress 
            'during the first pass.  For this case, this subroutine indicates pre-processing, then encoding 
            'within the status label.

            'In two pass encoding, status becomes available once pre-processing ends, so check it each tick.
            boolStatusAvailable = objEncoder.StatusAvailable
            If boolStatusAvailable = True Then

                progressBar.Visible = True

                Dim intCurrentPercent As Integer = objEncoder.PercentComplete

                'Determine if the percent complete has changed.  If not, then no further processing is necessary.
                If intPercentComplete = intCurrentPercent Then Exit Sub

                'Update the current percent
                intPercentComplete = intCurrentPercent

                'Update the status, note change to status includes "time remaining" data

                Dim strStatus As String = Nothing
                Dim strTime As String = Nothing

                ' At 0 percent the ETA is left out.
                If Not intPercentComplete = 0 Then
                    strTime = "- ETA: " & objEncoder.TimeRemaining & " mins "
                End If

                strStatus = "Encoding... " & intPercentComplete & "% complete " & strTime & "(" & listView.Items.Count & " file(s) remaining)"
                subSupport_UpdateStatus(strStatus)

                'Update the caption
                strStatus = "Encoding... " & intPercentComplete & "% " & strTime
                Me.Text = strAppTitle & ": " & strStatus
                ' NotifyIcon.Text throws for text longer than 63 characters. Such a failure lands
                ' in the Catch below as a warning.
                notifyIcon.Text = strAppTitle & ": " & strStatus
                subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Percent Complete: " & intPercentComplete.ToString & "%", False)

                '------------------------------------------------------------------------------
                'Update the value of the Progress Bar to equal the percentage encoded by the object.
                'Ensure that the value output does not exceed 100.
                '------------------------------------------------------------------------------

                If intPercentComplete <= 100 Then
                    ' Values above 100 are ignored, so the bar keeps its last value.
                    progressBar.Value = intPercentComplete
                End If
            Else

                '------------------------------------------------------------------------------
                'No status information is available, push a message to the user to tell them what's going on.
                '------------------------------------------------------------------------------

                If objEncoder.ProfileVideoTwoPass = True Then

                    '------------------------------------------------------------------------------
                    'The first pass of a two pass encode is running, since no encoder data is available to display, fake some progress to the user.
                    '------------------------------------------------------------------------------

                    progressBar.Visible = False
                    ' Adds one dot per tick and starts over after ten, so the pattern repeats
                    ' every eleven ticks.
                    If strStatusPercentComplete.Length = 10 Then
                        strStatusPercentComplete = ""
                    Else
                        strStatusPercentComplete = strStatusPercentComplete & "."
                    End If

                    Dim strStatus As String = Nothing
                    strStatus = "Pre-processing (No-Preview)" & strStatusPercentComplete
                    subSupport_UpdateStatus(strStatus)

                    'Update the caption
                    Me.Text = strAppTitle & ": " & strStatus
                    notifyIcon.Text = strAppTitle & ": " & strStatus

                    subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Status: " & strStatusPercentComplete, False)
                Else

                    '------------------------------------------------------------------------------
                    'One pass encoding has started, but progress cannot be determined.
                    '------------------------------------------------------------------------------

                    Dim strStatus As String = Nothing
                    strStatus = "Encoding...   (" & listView.Items.Count & " file(s) remaining)"
                    subSupport_UpdateStatus(strStatus)

                    'Update the caption
                    Me.Text = strAppTitle & ": " & strStatus
                    notifyIcon.Text = strAppTitle & ": " & strStatus
                    subSupport_LogDebugInfo("[INFO] " & strCurrentMethod & ": Status: Unable to determine progress", False)
                End If
            End If

        Catch ex As Exception

            '------------------------------------------------------------------------------
            'Log errors as warnings, the progress values reported by WM Encoder are not always reliable.
            '------------------------------------------------------------------------------

            subSupport_LogDebugInfo("[WARNING] " & strCurrentMethod & ": " & ex.Message, True)
        End Try

    End Sub

#End Region

End Class
