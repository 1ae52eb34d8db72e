''' <summary>
''' Checks how the main window's queue is filled and emptied, and what analysing a queued file shows
''' in the advanced window and status label. Files arrive by drag and drop, by a parsed command
''' line, or through Ui.Queue, and the private Queue function reads back each item's text so a queue
''' can be compared as a string array. Each test collects what it reads inside one lambda and
''' returns it, and the assertions then run on those plain arrays. The clips are taken straight from
''' Media without copying, because nothing in these tests encodes.
''' </summary>
Public Class QueueTests

    Private Shared Function Queue(ByVal form As form_Encode360) As String()
        Return form.listView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub DropAndCommandLineQueueSupportedFilesOnly()
        Dim square As String = Media.Square, wide As String = Media.Wide
        Dim queued As String()() = Ui.Run(Function()
                                              Dim form As form_Encode360 = Ui.MainForm()
                                              Dim drop As New DataObject(DataFormats.FileDrop, New String() {square, "/tmp/notes.txt"})
                                              ' The drop carries a real clip and a .txt path, and
                                              ' only the clip may be queued.
                                              Ui.CallPrivate(form, "form_Encode360_DragDrop", form, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                              Dim dropped As String() = Queue(form)
                                              Dim notes As String = Path.ChangeExtension(wide, ".txt")
                                              ' The text file is written so that it exists; it is
                                              ' still turned away, so it is refused for its type
                                              ' and not because it is missing.
                                              File.WriteAllText(notes, "not a video")
                                              ' Parsing must append wide after the dropped square,
                                              ' ignore the text file, and switch on verbose
                                              ' logging from /VERBOSE.
                                              Ui.SetCommandLine(wide, notes, "/VERBOSE")
                                              Ui.CallPrivate(form, "subSupport_ParseCommandLine")
                                              ' The verbose flag is returned as text so that it
                                              ' fits the String()() result.
                                              Return {dropped, Queue(form), New String() {CStr(boolDebugVerbose)}}
                                          End Function)
        Assert.Equal({square}, queued(0))
        Assert.Equal({square, wide}, queued(1))
        Assert.Equal({"True"}, queued(2))
        Assert.Contains("[INFO] Support Events/subSupport_ListView_AddFiles: Event Raised", Ui.Log())
    End Sub

    <Fact>
    Public Sub AutoWithoutFilesLogsItsErrorAndQueuesNothing()
        Dim square As String = Media.Square
        Dim result As Object() = Ui.Run(Function()
                                            Dim form As form_Encode360 = Ui.MainForm()
                                            ' Although a clip path is among the arguments, /AUTO
                                            ' must be refused, nothing queued and automatic mode
                                            ' left off.
                                            Ui.SetCommandLine(square, "/AUTO")
                                            Ui.CallPrivate(form, "subSupport_ParseCommandLine")
                                            Return {form.listView.Items.Count, boolAutomaticMode}
                                        End Function)
        Assert.Equal(New Object() {0, False}, result)
        Assert.Equal({"[ERROR] Support Events/subSupport_ParseCommandLine: Automatic mode was specified, but no files were specified!"}, Ui.Dialogs)
        Assert.Contains("[ERROR] Support Events/subSupport_ParseCommandLine: Automatic mode was specified", Ui.Log())
    End Sub

    <Fact>
    Public Sub MinusMenuAndClearAllUnqueue()
        Dim square As String = Media.Square, wide As String = Media.Wide
        Dim left As String()() = Ui.Run(Function()
                                            Dim form As form_Encode360 = Ui.MainForm()
                                            Dim opening As New System.ComponentModel.CancelEventArgs()
                                            ' Opening the context menu on an empty queue must be
                                            ' cancelled; it is recorded as "True".
                                            Ui.CallPrivate(form, "contextMenuStrip_ListView_Opening", form.contextMenuStrip_ListView, opening)
                                            Dim result As New List(Of String()) From {New String() {CStr(opening.Cancel)}}
                                            ' square is queued twice, so the list holds three
                                            ' items and duplicates are kept.
                                            Ui.Queue(form, square, wide, square)
                                            form.listView.Items(0).Selected = True
                                            form.contextStripMenuItem_ListView_RemoveSelected.PerformClick()
                                            result.Add(Queue(form))
                                            ' Item 1 is now the second square. The button removes
                                            ' it and leaves only wide, and Clear All then empties
                                            ' the list.
                                            form.listView.Items(1).Selected = True
                                            form.button_RemoveFiles.PerformClick()
                                            result.Add(Queue(form))
                                            form.button_ClearAll.PerformClick()
                                            result.Add(Queue(form))
                                            Return result.ToArray()
                                        End Function)
        Assert.Equal(New String()() {New String() {"True"}, New String() {wide, square}, New String() {wide}, New String() {}}, left)
    End Sub

    <Fact>
    Public Sub AnalysisFillsTheAdvancedWindow()
        Dim square As String = Media.Square, wide As String = Media.Wide
        Dim shown As String()() = Ui.Run(Function()
                                             Dim form As form_Encode360 = Ui.MainForm()
                                             Dim advanced As form_Advanced = Ui.Forms.form_Advanced
                                             ' Label positions: duration, resolution, video
                                             ' bitrate, channels, output resolution, status, video
                                             ' codec, audio codec, audio bitrate. The assertions
                                             ' filter by these indexes.
                                             Dim labels As Func(Of String()) = Function() {advanced.label_InputVideoDuration.Text, advanced.label_InputVideoResolution.Text,
                                                                                           advanced.label_InputVideoBitrate.Text, advanced.label_InputAudioChannels.Text,
                                                                                           advanced.label_OutputVideoResolution.Text, form.label_Status.Text,
                                                                                           advanced.label_InputVideoCodec.Text, advanced.label_InputAudioCodec.Text, advanced.label_InputAudioBitrate.Text}
                                             Ui.Queue(form, square)
                                             Dim result As New List(Of String()) From {labels()}
                                             Ui.Queue(form, wide)
                                             form.listView.Items(1).Selected = True
                                             result.Add(labels())
                                             ' Item 1 stays selected, so two items are selected;
                                             ' the per-file labels go blank and the status counts
                                             ' the items.
                                             form.listView.Items(0).Selected = True
                                             result.Add(labels())
                                             Return result.ToArray()
                                         End Function)
        ' The bitrates at positions 2 and 8 are skipped here and are only checked to be numbers of
        ' at least two digits.
        Assert.Equal({"4s", "320x240", "2", "640x480", "", "MPEG-4V", "AAC LC"}, shown(0).Where(Function(s, i) i <> 2 AndAlso i <> 8))
        Assert.All({shown(0)(2), shown(0)(8)}, Sub(bitrate) Assert.Matches("^[1-9][0-9]+$", bitrate))
        ' The wide clip reads 853x480 because its 720 stored pixels times 32/27 is about 853. It
        ' scales to 640x360, and its audio bitrate shows N/A.
        Assert.Equal({"3s", "853x480 (NonSquare)", "2", "640x360", "Selected: wide.mkv", "V_MPEG4/ISO/ASP", "AAC LC", "N/A"}, shown(1).Where(Function(s, i) i <> 2))
        Assert.Equal({"", "", "", "Selected 2 items"}, shown(2).Where(Function(s, i) i = 0 OrElse i = 1 OrElse i = 2 OrElse i = 5))
    End Sub

    <Fact>
    Public Sub OutputSizeFollowsAutomaticScalingAndTheTrackBar()
        Dim square As String = Media.Square
        Dim sizes As String() = Ui.Run(Function()
                                           Dim form As form_Encode360 = Ui.MainForm()
                                           Dim output As Label = Ui.Forms.form_Advanced.label_OutputVideoResolution
                                           Ui.Queue(form, square)
                                           ' The 320x240 square under 720p scaling fills height
                                           ' 720 and keeps 4:3, which gives 960x720.
                                           form.comboBox_AutoScale.SelectedItem = "1280x720 (720p)"
                                           Dim result As New List(Of String) From {output.Text}
                                           form.comboBox_AutoScale.SelectedIndex = 0
                                           form.trackBar_Resolution.Value = 1
                                           ' Setting Value does not raise Scroll, so the handler
                                           ' is called by hand. Track bar value 1 gives 160x120,
                                           ' half the source in each direction.
                                           Ui.CallPrivate(form, "trackBar_Resolution_Scroll", form.trackBar_Resolution, EventArgs.Empty)
                                           result.Add(output.Text)
                                           Return result.ToArray()
                                       End Function)
        Assert.Equal({"960x720", "160x120"}, sizes)
    End Sub

End Class
