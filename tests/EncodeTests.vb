Imports Microsoft.Win32

Public Class EncodeTests

    ''' <summary>
    ''' Registry path of the splitter whose "audio.languages" value two tests seed, then check is
    ''' back to that seeded value once a batch has ended.
    ''' </summary>
    Private Const Splitter As String = "HKEY_CURRENT_USER\Software\Haali\Matroska Splitter"

    ''' <summary>Queues the files, lets setup change the settings, presses Start and returns when the batch has ended.</summary>
    Friend Shared Function Encode(ByVal files As String(), Optional ByVal setup As Action(Of form_Encode360, form_Advanced) = Nothing) As Integer
        ' The lambda returns the number of list view items left after Start. A finished batch
        ' leaves 0, and a batch stopped by an error leaves the failing file and the files after
        ' it, for example 2 for {bad, good} and 1 for {good, zeros}.
        Return Ui.Run(Function()
                          Dim form As form_Encode360 = Ui.MainForm()
                          ' setup runs before any file is queued, so the video mode, output folder
                          ' or shutdown choice is in place before queueing and Start.
                          If setup IsNot Nothing Then setup(form, Ui.Forms.form_Advanced)
                          For Each file As String In files
                              Ui.Queue(form, file)
                          Next
                          form.button_Start.PerformClick()
                          Return form.listView.Items.Count
                      End Function)
    End Function

    ''' <summary>Starts a batch of the long clip and returns once it is encoding; Stop ends it.</summary>
    Private Shared Function StartLongEncode() As IAsyncResult
        ' The 90-second clip keeps the encode running long enough for a test to act on it
        ' mid-batch.
        Dim clip As String = Media.CopyOf(Media.LongClip)
        Ui.Run(Sub() Ui.Queue(Ui.MainForm(), clip))
        ' The returned IAsyncResult is the handle PressStop waits on to learn that the batch has
        ' ended.
        Dim batch As IAsyncResult = Ui.RunLater(Sub() Ui.Forms.form_Encode360.button_Start.PerformClick())
        ' Waiting for a status that begins "Encoder Running" means callers act during the encode,
        ' not while the file is being queued.
        Ui.WaitForStatus(Function(s) s.StartsWith("Encoder Running"))
        Return batch
    End Function

    Private Shared Sub PressStop(ByVal batch As IAsyncResult)
        ' With a batch running, the same Start button acts as Stop; the tests expect the batch to
        ' end in "Encoding Cancelled".
        Ui.Run(Sub() Ui.Forms.form_Encode360.button_Start.PerformClick())
        ' The cancelled batch gets up to three minutes to unwind before the assertion fails.
        Assert.True(batch.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(3)))
    End Sub

    <Fact>
    Public Sub EncodesTheQueueToWmvThenAsksForTheShutdown()
        Dim square As String = Media.CopyOf(Media.Square), wide As String = Media.CopyOf(Media.Wide)
        Dim console As New StringWriter()
        Dim standardOutput As TextWriter = System.Console.Out
        System.Console.SetOut(console)
        Dim left As Integer
        Try
            left = Encode({square, wide}, Sub(form, advanced) form.checkbox_Autoshutdown.Checked = True)
        Finally
            ' Restoring the console in Finally keeps later output on the real console even if
            ' Encode throws.
            System.Console.SetOut(standardOutput)
        End Try
        Assert.Equal(0, left)
        ' The probe lists the audio stream (codec, 2 channels), the video stream (codec, width,
        ' height), then the container. The 320x240 square clip comes out at 640x480.
        Assert.Equal("wmav2|2 wmv2|640|480 asf", Media.Probe(Path.ChangeExtension(square, ".WMV")))
        ' The wide clip is 720x480 stored with sample aspect 32/27, so it is shown at about
        ' 853x480 (720*32/27); at 640 wide, 16:9 gives 640x360.
        Assert.Equal("wmav2|2 wmv2|640|360 asf", Media.Probe(Path.ChangeExtension(wide, ".WMV")))
        Assert.Contains("Encoding Finished", Ui.Statuses)
        Assert.Contains("Win32Shutdown was asked with flags 8", console.ToString())
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub TwoPassShowsPreProcessingThenProgress()
        Dim clip As String = Media.CopyOf(Media.LongClip)
        ' Video mode index 1 selects the two-pass encode whose statuses are checked below.
        Assert.Equal(0, Encode({clip}, Sub(form, advanced) advanced.comboBox_VideoMode.SelectedIndex = 1))
        Dim statuses As List(Of String) = Ui.Statuses
        ' The second-pass status divides the list: pre-processing must come before it and
        ' percentage progress after it.
        Dim secondPass As Integer = statuses.IndexOf("Encoder Running Pass 2 of 2...")
        Assert.True(statuses.FindIndex(Function(s) s.StartsWith("Pre-processing (No-Preview)")) < secondPass)
        ' FindIndex starts searching at secondPass, so a progress line must follow it; a miss
        ' returns -1 and fails the comparison.
        Assert.True(statuses.FindIndex(secondPass, Function(s) System.Text.RegularExpressions.Regex.IsMatch(s, "^Encoding\.\.\. [0-9]+% complete")) > secondPass)
        Assert.Equal("wmav2|2 wmv2|640|360 asf", Media.Probe(Path.ChangeExtension(clip, ".WMV")))
        ' The output must stay within 89 to 91 seconds of the 90-second source, which shows that
        ' neither pass truncated it.
        Assert.InRange(CDbl(Media.Tool("ffprobe", "-v error -show_entries format=duration -of csv=p=0 """ & Path.ChangeExtension(clip, ".WMV") & """")), 89, 91)
    End Sub

    ''' <summary>
    ''' Each video mode index is paired with the bitrate mode name that the log must show for it.
    ''' </summary>
    <Theory>
    <InlineData(2, "WMENC_PVM_BITRATE_BASED")>
    <InlineData(4, "WMENC_PVM_UNCONSTRAINED")>
    Public Sub VbrModesEncode(ByVal mode As Integer, ByVal profileMode As String)
        Dim clip As String = Media.CopyOf(Media.Square)
        Assert.Equal(0, Encode({clip}, Sub(form, advanced) advanced.comboBox_VideoMode.SelectedIndex = mode))
        Assert.Equal("wmav2|2 wmv2|640|480 asf", Media.Probe(Path.ChangeExtension(clip, ".WMV")))
        Assert.Contains("Video BitRate Mode: " & profileMode, Ui.Log())
    End Sub

    <Fact>
    Public Sub UndecodableFileStopsTheBatchAndRestoresTheDecoderSettings()
        ' Each row holds a key path, a value name and a value for the ffdshow, AC3Filter and
        ' splitter settings, so the test can check they are restored after the failure.
        Dim seeded As Object()() = {New Object() {"HKEY_CURRENT_USER\Software\GNU\ffdshow_audio", "mp3", 1}, New Object() {"HKEY_CURRENT_USER\Software\GNU\ffdshow\default", "isSubtitles", 1},
                                    New Object() {"HKEY_CURRENT_USER\Software\AC3Filter\preset\Default", "mask", 7}, New Object() {Splitter, "audio.languages", "ger"}}
        For Each value As Object() In seeded
            Registry.SetValue(CStr(value(0)), CStr(value(1)), value(2))
        Next
        Dim bad As String = Media.CopyOf(Media.Undecodable), good As String = Media.CopyOf(Media.Square)
        ' The undecodable file is first, so the batch stops on it and both files stay queued.
        Assert.Equal(2, Encode({bad, good}))
        Assert.StartsWith("[ERROR] class_Encoder/EncoderStart/EncoderPrepare: No decoder can open the source's video stream", Ui.Dialogs(0))
        Assert.Equal("[ERROR] Encode Events/subEncode_ProcessFiles: An error occurred while encoding this file", Ui.Dialogs.Last())
        Assert.Equal("Encoding Failed", Ui.Statuses.Last())
        Assert.False(File.Exists(Path.ChangeExtension(bad, ".WMV")) OrElse File.Exists(Path.ChangeExtension(good, ".WMV")))
        ' Both sides pass through CStr, so a DWORD read back as an Integer compares equal to the
        ' seeded 1 or 7.
        Assert.Equal(seeded.Select(Function(v) CStr(v(2))), seeded.Select(Function(v) CStr(Registry.GetValue(CStr(v(0)), CStr(v(1)), Nothing))))
    End Sub

    <Fact>
    Public Sub UnanalysableFileStopsTheBatchBeforeEncoding()
        Dim good As String = Media.CopyOf(Media.Square), zeros As String = Path.Combine(Media.NewFolder(), "zeros.avi")
        ' New Byte(99999) holds 100000 zero bytes, which gives an .avi that has no detectable
        ' streams.
        File.WriteAllBytes(zeros, New Byte(99999) {})
        ' The good file goes first and is encoded and removed; the zero-filled file fails analysis
        ' and stays, leaving 1.
        Assert.Equal(1, Encode({good, zeros}))
        Assert.Equal({"[ERROR] Support/subMediaInfo_DetermineFileProperties/MediaInfo: Unable to process - No Video / Audio streams detected in this file!",
                      "[ERROR] Encode Events/subEncode_ProcessFiles: Unable to analyse " & zeros}, Ui.Dialogs)
        Assert.Equal("Analysis Failed", Ui.Statuses.Last())
        Assert.True(File.Exists(Path.ChangeExtension(good, ".WMV")))
        Assert.True(Ui.Run(Function() Ui.Forms.form_Encode360.button_Start.Enabled))
    End Sub

    <Fact>
    Public Sub OutputFolderReceivesTheOutput()
        Dim clip As String = Media.CopyOf(Media.Square)
        Dim folder As String = Media.NewFolder()
        Encode({clip}, Sub(form, advanced)
                           ' The folder is set before Save To is checked, so the batch writes
                           ' there and not beside the source.
                           strOutputFolder = folder
                           form.checkBox_SaveTo.Checked = True
                       End Sub)
        Assert.True(File.Exists(Path.Combine(folder, "square.WMV")))
        Assert.False(File.Exists(Path.ChangeExtension(clip, ".WMV")))
    End Sub

    <Fact>
    Public Sub UnsupportedAudioBitrateStopsTheBatchWithItsMessage()
        Dim clip As String = Media.CopyOf(Media.Square)
        Assert.Equal(1, Encode({clip}, Sub(form, advanced)
                                           ' Custom bitrate with audio index 0 picks a rate the
                                           ' profile rejects, so the file stays queued and Encode
                                           ' returns 1.
                                           advanced.radioButton_BitRateCustom.Checked = True
                                           advanced.comboBox_AudioBitrate.SelectedIndex = 0
                                       End Sub))
        Assert.Equal("[ERROR] class_Encoder/BuildProfile/SetupAudience: Windows Media does not support the audio format with the selected Bitrate. Valid Bitrates are: " & vbNewLine &
                     "32kbps, 48kbps, 64kbps, 80kbps, 96kbps, 128kbps, 160kbps, 192kbps, 256kbps, 320kbps", Ui.Dialogs(0))
        Assert.Equal("[ERROR] Encode Events/subEncode_ProcessFiles: An error occurred while encoding this file", Ui.Dialogs.Last())
        Assert.Equal("Encoding Failed", Ui.Statuses.Last())
        Assert.False(File.Exists(Path.ChangeExtension(clip, ".WMV")))
    End Sub

    <Fact>
    Public Sub StopCancelsTheEncodeAndRestoresTheDecoderSettings()
        ' Seeding "fre" lets the test tell the value written during the encode apart from the
        ' restored one.
        Registry.SetValue(Splitter, "audio.languages", "fre")
        Dim console As New StringWriter()
        Dim standardOutput As TextWriter = System.Console.Out
        System.Console.SetOut(console)
        Dim during As Object
        Try
            Dim batch As IAsyncResult = StartLongEncode()
            ' Read mid-encode, the value is "eng", which replaced the seeded language while the
            ' batch runs.
            during = Registry.GetValue(Splitter, "audio.languages", Nothing)
            ' Autoshutdown is switched on mid-encode to show that a cancelled batch still requests
            ' no shutdown.
            Ui.Run(Sub() Ui.Forms.form_Encode360.checkbox_Autoshutdown.Checked = True)
            PressStop(batch)
        Finally
            System.Console.SetOut(standardOutput)
        End Try
        Assert.Equal("eng", during)
        Assert.Equal("fre", Registry.GetValue(Splitter, "audio.languages", Nothing))
        Assert.Equal("Encoding Cancelled", Ui.Statuses.Last())
        Assert.Equal(1, Ui.Run(Function() Ui.Forms.form_Encode360.listView.Items.Count))
        Assert.DoesNotContain("Win32Shutdown", console.ToString())
    End Sub

    <Fact>
    Public Sub MidEncodePostViewStartsThePreviewAndClosingAsksFirst()
        Dim batch As IAsyncResult = StartLongEncode()
        Dim shown As Boolean() = Ui.Run(Function()
                                            Dim form As form_Encode360 = Ui.Forms.form_Encode360
                                            ' The handler runs with null sender and arguments, and
                                            ' the main window is then closed while encoding.
                                            Ui.CallPrivate(form, "linkLabel_PostView_LinkClicked", Nothing, Nothing)
                                            form.Close()
                                            Return {Ui.Forms.form_PostView.Visible, form.Visible}
                                        End Function)
        PressStop(batch)
        ' Both forms still visible means the preview opened and the close was not carried out
        ' after the exit question.
        Assert.Equal({True, True}, shown)
        Assert.Contains("[INFO] LinkLabel Events/linkLabel_PostView_LinkClicked: Start PostView", Ui.Log())
        Assert.DoesNotContain("[ERROR]", Ui.Log())
        Assert.Equal({"Encoding is currently in progress. Are you sure you want to Exit?"}, Ui.Dialogs)
        Dim exitCall As New FormClosingEventArgs(CloseReason.ApplicationExitCall, False)
        Ui.Run(Sub() Ui.CallPrivate(Ui.Forms.form_PostView, "form_PostView_FormClosing", Nothing, exitCall))
        Assert.False(exitCall.Cancel)
    End Sub

    <Fact>
    Public Sub AutoEncodesTheGivenFilesAndExits()
        Dim square As String = Media.CopyOf(Media.Square), wide As String = Media.CopyOf(Media.Wide)
        ' The built program runs as its own process under mono with /AUTO and both files, so it
        ' encodes and exits without the test driving a window.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Encode360.exe") & """ /AUTO """ & square & """ """ & wide & """")
        info.UseShellExecute = False
        ' XDG_DATA_HOME gives the child an empty folder of its own for per-user data.
        info.EnvironmentVariables("XDG_DATA_HOME") = Media.NewFolder()
        Using program As Process = Process.Start(info)
            ' 180000 ms allows three minutes for both clips; exit code 0 means a normal end.
            Assert.True(program.WaitForExit(180000))
            Assert.Equal(0, program.ExitCode)
        End Using
        Assert.Equal("wmav2|2 wmv2|640|480 asf", Media.Probe(Path.ChangeExtension(square, ".WMV")))
        Assert.Equal("wmav2|2 wmv2|640|360 asf", Media.Probe(Path.ChangeExtension(wide, ".WMV")))
    End Sub

End Class
