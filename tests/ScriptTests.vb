''' <summary>
''' Tests the scriptlets the program takes from a folder named after a file extension beside the
''' program. WithFormatFolder writes the scripts, runs the work and then deletes the folder.
''' Recorder builds a shell script that saves its arguments and floods its output. The tests check
''' those files, the WMV output, the recorded dialogs and the log.
''' </summary>
Public Class ScriptTests

    ''' <summary>Makes the format folder beside the program, runs the work, then removes the folder.</summary>
    Private Shared Sub WithFormatFolder(ByVal extension As String, ByVal scripts As Dictionary(Of String, String), ByVal work As Action)
        ' The folder is named by the extension alone, so "mkv" gives an mkv folder in the
        ' program's directory.
        Dim folder As String = Path.Combine(Ui.Run(Function() Global.Encode360.My.Application.Info.DirectoryPath), extension)
        Directory.CreateDirectory(folder)
        Try
            For Each script As KeyValuePair(Of String, String) In scripts
                File.WriteAllText(Path.Combine(folder, script.Key), script.Value)
            Next
            work()
        Finally
            ' The recursive delete sits in Finally, so the scripts are removed even when work
            ' throws and cannot run during later encodes.
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>A script that writes its arguments to a file, prints more than a pipe holds and exits with the code.</summary>
    Private Shared Function Recorder(ByVal file As String, ByVal exitCode As Integer) As String
        ' printf joins the arguments with single spaces, so clip and eng are written as "clip eng"
        ' and a newline; seq then prints 15000 lines before the exit.
        Return "printf '%s\n' ""$*"" > '" & file & "'" & vbLf & "seq 1 15000" & vbLf & "exit " & exitCode & vbLf
    End Function

    <Fact>
    Public Sub PreAndPostScriptsRunAroundEachEncode()
        Dim outcomes As New List(Of String())
        ' Exit code 1 must show the error dialog and 2 must show none, yet both runs must still
        ' produce the WMV.
        For Each preExit As Integer In {1, 2}
            Dim clip As String = Media.CopyOf(Media.Wide)
            Dim pre As String = clip & ".pre", post As String = clip & ".post"
            WithFormatFolder("mkv", New Dictionary(Of String, String) From {{"PreProcess.VBS", Recorder(pre, preExit)}, {"PostProcess.VBS", Recorder(post, 0)}},
                             Sub() EncodeTests.Encode({clip}))
            outcomes.Add({File.ReadAllText(pre), File.ReadAllText(post), CStr(File.Exists(Path.ChangeExtension(clip, ".WMV"))), String.Join("|", Ui.Dialogs)})
            Assert.Equal({clip & " eng" & vbLf, clip & vbLf, "True"}, outcomes.Last().Take(3))
        Next
        Assert.Equal("[ERROR] Encode Events/subEncode_RunPreProcessingScriptlet: PreProcessing Scriptlet failed. Errorcode: 1", outcomes(0)(3))
        Assert.Equal("", outcomes(1)(3))
        Assert.Contains("[INFO] Encode Events/subEncode_RunPreProcessingScriptlet: PreProcessing Scriptlet completed successfully", Ui.Log())
        ' The last line of seq's output must reach the log, so the whole output is read.
        Assert.Contains(vbLf & "15000" & vbLf, Ui.Log())
    End Sub

    <Fact>
    Public Sub SubtitleScriptIsSkippedWhileSubtitlesAreOff()
        Dim clip As String = Media.CopyOf(Media.Wide)
        WithFormatFolder("mkv", New Dictionary(Of String, String) From {{"PreProcess.VBS", Recorder(clip & ".pre", 0)}, {"PreProcess.SUB", ""}},
                         Sub() EncodeTests.Encode({clip}))
        ' With a .SUB file present and subtitles off, PreProcess.VBS must not run either.
        Assert.False(File.Exists(clip & ".pre"))
        Assert.True(File.Exists(Path.ChangeExtension(clip, ".WMV")))
        Assert.Contains("Ignore Subtitle PreProcessing Scriptlet. Subtitles are disabled", Ui.Log())
    End Sub

    <Fact>
    Public Sub FormatFolderAddsItsExtension()
        Dim clip As String = Media.CopyOf(Media.Square, "square.e360")
        Dim queued As Object() = Nothing
        WithFormatFolder("e360", New Dictionary(Of String, String) From {{"PostProcess.VBS", "exit 0"}},
                         Sub() queued = Ui.Run(Function()
                                                   Dim form As form_Encode360 = Ui.MainForm()
                                                   Dim filter As String = CStr(Ui.CallPrivate(form, "funcSupport_BuildSupportedFormatsList"))
                                                   Ui.Queue(form, clip)
                                                   ' MainForm empties the queue, so a count of 1 means
                                                   ' the .e360 file was accepted.
                                                   Return New Object() {filter.Contains(";*.e360|"), form.listView.Items.Count}
                                               End Function))
        Assert.Equal(New Object() {True, 1}, queued)
    End Sub

End Class
