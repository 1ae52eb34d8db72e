Imports System.Threading

''' <summary>Clips that ffmpeg makes for the tests, and a fresh folder for each test's copies and outputs.</summary>
Friend Module Media

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "encode360-tests-" & Process.GetCurrentProcess().Id)

    ''' <summary>320x240 square pixels, 4 s, stereo at 44.1 kHz.</summary>
    Friend ReadOnly Property Square As String
        Get
            Return Make("square.mp4", "-f lavfi -i testsrc=d=4:s=320x240:r=25 -f lavfi -i sine=d=4:r=44100 -ac 2 -c:v mpeg4 -c:a aac")
        End Get
    End Property

    ''' <summary>720x480 stored, shown at 16:9, 3 s, stereo at 48 kHz.</summary>
    Friend ReadOnly Property Wide As String
        Get
            Return Make("wide.mkv", "-f lavfi -i testsrc=d=3:s=720x480:r=30000/1001 -f lavfi -i sine=d=3:r=48000 -ac 2 -vf setsar=32/27 -c:v mpeg4 -c:a aac")
        End Get
    End Property

    ''' <summary>An .avi whose video FourCC, ZZZZ, no decoder knows; its audio decodes.</summary>
    Friend ReadOnly Property Undecodable As String
        Get
            Return Make("undecodable.avi", "-f lavfi -i testsrc=d=2:s=320x240:r=25 -f lavfi -i sine=d=2 -ac 2 -c:v mpeg4 -vtag ZZZZ -strict unofficial -c:a aac")
        End Get
    End Property

    ''' <summary>1280x720, 90 s: long enough that each pass of an encode lasts some seconds.</summary>
    Friend ReadOnly Property LongClip As String
        Get
            Return Make("long.mp4", "-f lavfi -i testsrc2=d=90:s=1280x720:r=30000/1001 -f lavfi -i sine=d=90 -ac 2 -c:v mpeg4 -q:v 20 -c:a aac")
        End Get
    End Property

    ''' <summary>Copies a clip into a new folder, where the program will write its output.</summary>
    Friend Function CopyOf(ByVal clip As String, Optional ByVal name As String = Nothing) As String
        Dim folder As String = NewFolder()
        Dim copy As String = Path.Combine(folder, If(name, Path.GetFileName(clip)))
        File.Copy(clip, copy)
        Return copy
    End Function

    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Root, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>ffprobe's view of a file: its format, then each stream as codec and size or channels.</summary>
    Friend Function Probe(ByVal file As String) As String
        Return Tool("ffprobe", "-v error -show_entries format=format_name:stream=codec_name,width,height,channels -of compact=p=0:nk=1 """ & file & """")
    End Function

    Friend Function Tool(ByVal name As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(name, arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using run As Process = Process.Start(info)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output.Trim().Replace(vbLf, " ")
        End Using
    End Function

    Private Function Make(ByVal name As String, ByVal arguments As String) As String
        Dim clip As String = Path.Combine(Root, name)
        SyncLock Root
            If Not File.Exists(clip) Then
                Directory.CreateDirectory(Root)
                Tool("ffmpeg", "-v error -y " & arguments & " -shortest """ & clip & """")
            End If
        End SyncLock
        Return clip
    End Function

End Module
