' Stand-in for Windows Media Encoder 9 (its COM interop WMEncoderLib), a Windows-only COM server.
' It keeps the members Encode360 calls and does the encoding for real by handing it to ffmpeg and
' ffprobe (Debian package ffmpeg), which write the output as a WMV (ASF) file.
' ffmpeg has no WMV9, VC-1 or WMA Pro encoder, so each FourCC the program names is mapped to the
' nearest encoder ffmpeg has: WMV7 to wmv1; WMV8, WMV9, VC-1 and WMV9 Screen to wmv2; MP4S to mpeg4;
' uncompressed video to rawvideo; WMA standard, WMA Pro and WMA Lossless to wmav2; WMA Speech to
' wmav1; PCM to pcm_s16le. wmav1 and wmav2 take one or two channels at up to 48 kHz, so the audio
' formats listed are those. The wmv encoders take even sizes only, so an odd width or height is cut
' by one pixel. Quality-based VBR maps quality 0-100 to ffmpeg's -q:v 31-1 for video, and for audio,
' which wmav2 encodes at a bitrate only, to 32 kbps plus 1.6 kbps a quality point. ffmpeg takes a
' buffer window only with a peak rate, so bitrate-based VBR, which has none, gets its average alone.
' PrepareToEncode fails, as the encoder does, when ffmpeg has no decoder for a source's stream.
Imports System.Globalization
Imports System.Threading

Namespace WMEncoderLib

    ''' <summary>
    ''' Settings are gathered into source groups, a profile and its single audience; Start checks
    ''' them through PrepareToEncode, builds one ffmpeg command line per pass from them and runs the
    ''' passes on a background thread. Each pass updates FileDuration from ffmpeg's progress output.
    ''' Each state change is raised as OnStateChange, through the synchronization context captured
    ''' at construction when there was one and directly otherwise. Stop kills the running ffmpeg
    ''' under the same lock RunPass holds to start it, so no pass starts after a stop.
    ''' </summary>
    Public Enum WMENC_SOURCE_TYPE
        WMENC_AUDIO = 1
        WMENC_VIDEO = 2
    End Enum

    Public Enum WMENC_PROFILE_VBR_MODE
        WMENC_PVM_NONE = 1
        WMENC_PVM_PEAK = 2
        WMENC_PVM_UNCONSTRAINED = 3
        WMENC_PVM_BITRATE_BASED = 4
    End Enum

    Public Enum WMENC_ENCODER_STATE
        WMENC_ENCODER_STARTING = 1
        WMENC_ENCODER_RUNNING = 2
        WMENC_ENCODER_PAUSED = 3
        WMENC_ENCODER_STOPPING = 4
        WMENC_ENCODER_STOPPED = 5
        WMENC_ENCODER_END_PREPROCESS = 6
        WMENC_ENCODER_PAUSING = 7
    End Enum

    Public Enum WMENC_VIDEO_OPTIMIZATION
        WMENC_VIDEO_STANDARD = 0
    End Enum

    ''' <summary>The codecs the profile offers: FourCC, name and the ffmpeg encoder that does the work.</summary>
    Friend Module Codecs
        Friend ReadOnly VideoFourCC As Integer() = {&H31564D57, &H32564D57, &H33564D57, &H31435657, &H3253534D, &H5334504D, 0}
        Friend ReadOnly VideoName As String() = {"Windows Media Video 7", "Windows Media Video 8", "Windows Media Video 9", "Windows Media Video 9 Advanced Profile", "Windows Media Video 9 Screen", "ISO MPEG-4 Video", "Full Frames (Uncompressed)"}
        Friend ReadOnly VideoEncoder As String() = {"wmv1", "wmv2", "wmv2", "wmv2", "wmv2", "mpeg4", "rawvideo"}
        Friend ReadOnly AudioFourCC As Integer() = {&H161, &H162, &H163, &HA, 0}
        Friend ReadOnly AudioName As String() = {"Windows Media Audio 9.2", "Windows Media Audio 10 Professional", "Windows Media Audio 9.2 Lossless", "Windows Media Audio 9 Voice", "PCM"}
        Friend ReadOnly AudioEncoder As String() = {"wmav2", "wmav2", "wmav2", "wmav1", "pcm_s16le"}
        Friend ReadOnly SamplingRates As Integer() = {8000, 11025, 16000, 22050, 32000, 44100, 48000}
        Friend ReadOnly Bitrates As Integer() = {32000, 48000, 64000, 80000, 96000, 128000, 160000, 192000, 256000, 320000}

        Friend Function Lookup(ByVal table As Integer(), ByVal fourCC As Integer) As Integer
            Dim index As Integer = Array.IndexOf(table, fourCC)
            If index < 0 Then Throw New ArgumentException("No codec with FourCC &H" & Hex(fourCC) & " is installed")
            Return index
        End Function
    End Module

    Public Class IWMEncProfile2
        Private ReadOnly _vbrModes As New Dictionary(Of WMENC_SOURCE_TYPE, WMENC_PROFILE_VBR_MODE)
        Public Property ProfileName As String
        Public Property ContentType As Integer
        Friend Property Audience As IWMEncAudienceObj

        ''' <summary>
        ''' The mode is keyed by source type alone, so index is ignored and every stream of one kind
        ''' shares a single mode, unlike the encoder, which keeps a mode for each stream index.
        ''' </summary>
        Public Property VBRMode(ByVal sourceType As WMENC_SOURCE_TYPE, ByVal index As Integer) As WMENC_PROFILE_VBR_MODE
            Get
                Dim mode As WMENC_PROFILE_VBR_MODE = WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                _vbrModes.TryGetValue(sourceType, mode)
                Return mode
            End Get
            Set(ByVal value As WMENC_PROFILE_VBR_MODE)
                _vbrModes(sourceType) = value
            End Set
        End Property

        Public Sub Clear()
            _vbrModes.Clear()
            ProfileName = Nothing
            ContentType = 0
            Audience = Nothing
        End Sub

        ''' <summary>
        ''' The bitrate argument is ignored and each call replaces the one audience, unlike the
        ''' encoder, whose profile keeps every audience it adds, each with its own bitrate.
        ''' </summary>
        Public Function AddAudience(ByVal bitrate As Integer) As IWMEncAudienceObj
            Audience = New IWMEncAudienceObj()
            Return Audience
        End Function

        Public Function GetCodecIndexFromFourCC(ByVal sourceType As WMENC_SOURCE_TYPE, ByVal fourCC As Integer) As Integer
            Return Lookup(If(sourceType = WMENC_SOURCE_TYPE.WMENC_AUDIO, AudioFourCC, VideoFourCC), fourCC)
        End Function

        ''' <summary>Gives the codec's name and returns its FourCC.</summary>
        Public Function EnumVideoCodec(ByVal index As Integer, ByRef name As String) As Integer
            name = VideoName(index)
            Return VideoFourCC(index)
        End Function

        Public Function EnumAudioCodec(ByVal index As Integer, ByRef name As String) As Integer
            name = AudioName(index)
            Return AudioFourCC(index)
        End Function

        ''' <summary>PCM has one format a rate and channel count; the others one a bitrate too.</summary>
        Public ReadOnly Property AudioFormatCount(ByVal codecIndex As Integer) As Integer
            Get
                Return SamplingRates.Length * 2 * If(AudioEncoder(codecIndex) = "pcm_s16le", 1, Bitrates.Length)
            End Get
        End Property

        ''' <summary>Gives the format's description, sampling rate, channels and bits; returns its bitrate.</summary>
        Public Function EnumAudioFormat(ByVal codecIndex As Integer, ByVal formatIndex As Integer, ByRef description As String,
                                        ByRef samplingRate As Integer, ByRef channels As Integer, ByRef bitsPerSample As Integer) As Integer
            Dim bitrateCount As Integer = AudioFormatCount(codecIndex) \ (SamplingRates.Length * 2)
            samplingRate = SamplingRates(formatIndex \ (2 * bitrateCount))
            channels = 1 + (formatIndex \ bitrateCount) Mod 2
            bitsPerSample = 16
            Dim bitrate As Integer = If(bitrateCount = 1, samplingRate * channels * 16, Bitrates(formatIndex Mod bitrateCount))
            description = (bitrate \ 1000) & " kbps, " & (samplingRate / 1000).ToString(CultureInfo.InvariantCulture) & " kHz, " & If(channels = 1, "mono", "stereo")
            Return bitrate
        End Function

        ''' <summary>Fails when the profile leaves a stream it declares without settings.</summary>
        Public Sub Validate()
            If ContentType <> 1 AndAlso ContentType <> 16 AndAlso ContentType <> 17 Then Throw New InvalidOperationException("The profile has no audio or video stream")
            If Audience Is Nothing Then Throw New InvalidOperationException("The profile has no audience")
            If (ContentType And 16) <> 0 AndAlso (Audience.VideoWidth(0) <= 0 OrElse Audience.VideoHeight(0) <= 0 OrElse Audience.VideoFPS(0) <= 0) Then
                Throw New InvalidOperationException("The profile's video stream has no size or frame rate")
            End If
            If (ContentType And 1) <> 0 AndAlso Audience.AudioChannels <= 0 Then Throw New InvalidOperationException("The profile's audio stream has no format")
        End Sub
    End Class

    Public Class WMEncProfile2
        Inherits IWMEncProfile2
    End Class

    ''' <summary>The one audience of a profile; the index of each setting is that audience's, 0.</summary>
    Public Class IWMEncAudienceObj
        Private ReadOnly _values As New Dictionary(Of String, Object)
        Friend AudioChannels, AudioSamplingRate, AudioBitrate As Integer

        Private Function Read(ByVal name As String) As Long
            Dim value As Object = Nothing
            Return If(_values.TryGetValue(name, value), CLng(value), 0)
        End Function

        Public Property VideoCodec(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoCodec"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoCodec") = value
            End Set
        End Property

        Public Property AudioCodec(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("AudioCodec"))
            End Get
            Set(ByVal value As Integer)
                _values("AudioCodec") = value
            End Set
        End Property

        Public Property [Property](ByVal sourceType As WMENC_SOURCE_TYPE, ByVal index As Integer, ByVal name As String) As Object
            Get
                Return If(_values.ContainsKey(name), _values(name), Nothing)
            End Get
            Set(ByVal value As Object)
                _values(name) = value
            End Set
        End Property

        ''' <summary>Milliseconds between key frames.</summary>
        Public Property VideoKeyFrameDistance(ByVal index As Integer) As Long
            Get
                Return Read("VideoKeyFrameDistance")
            End Get
            Set(ByVal value As Long)
                _values("VideoKeyFrameDistance") = value
            End Set
        End Property

        Public Property VideoWidth(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoWidth"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoWidth") = value
            End Set
        End Property

        Public Property VideoHeight(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoHeight"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoHeight") = value
            End Set
        End Property

        ''' <summary>Frames a second, in thousandths.</summary>
        Public Property VideoFPS(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoFPS"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoFPS") = value
            End Set
        End Property

        Public Property VideoBitrate(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoBitrate"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoBitrate") = value
            End Set
        End Property

        Public Property VideoPeakBitrate(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoPeakBitrate"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoPeakBitrate") = value
            End Set
        End Property

        ''' <summary>Buffer window in milliseconds, for constant and bitrate-based VBR.</summary>
        Public Property VideoBufferSize(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoBufferSize"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoBufferSize") = value
            End Set
        End Property

        ''' <summary>Buffer window in milliseconds at the peak bitrate, for peak VBR.</summary>
        Public Property VideoBufferMax(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoBufferMax"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoBufferMax") = value
            End Set
        End Property

        ''' <summary>0 (soft) to 10 (sharp); above 0 it sharpens with ffmpeg's unsharp filter.</summary>
        Public Property VideoImageSharpness(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoImageSharpness"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoImageSharpness") = value
            End Set
        End Property

        ''' <summary>0 to 100, for quality-based VBR.</summary>
        Public Property VideoCompressionQuality(ByVal index As Integer) As Integer
            Get
                Return CInt(Read("VideoCompressionQuality"))
            End Get
            Set(ByVal value As Integer)
                _values("VideoCompressionQuality") = value
            End Set
        End Property

        ''' <summary>In quality-based VBR the bitrate argument holds the quality.</summary>
        Public Sub SetAudioConfig(ByVal index As Integer, ByVal channels As Short, ByVal samplingRate As Integer,
                                  ByVal bitrate As Integer, ByVal bitsPerSample As Short)
            AudioChannels = channels
            AudioSamplingRate = samplingRate
            AudioBitrate = bitrate
        End Sub
    End Class

    Public Class IWMEncSourceGroupCollection
        Friend ReadOnly Groups As New List(Of IWMEncSourceGroup)
        Public Property Active As IWMEncSourceGroup

        ''' <summary>
        ''' The name is ignored and groups can be reached by position only, unlike the encoder,
        ''' which names the group with it and lets Item find it by that name.
        ''' </summary>
        Public Function Add(ByVal name As String) As IWMEncSourceGroup
            Dim group As New IWMEncSourceGroup()
            Groups.Add(group)
            Return group
        End Function

        Public Function Item(ByVal index As Integer) As IWMEncSourceGroup
            Return Groups(index)
        End Function
    End Class

    Public Class IWMEncSourceGroup
        Friend ReadOnly Sources As New List(Of IWMEncSource)
        Public Property Profile As IWMEncProfile2

        Public Function AddSource(ByVal sourceType As WMENC_SOURCE_TYPE) As IWMEncSource
            Dim source As IWMEncSource = If(sourceType = WMENC_SOURCE_TYPE.WMENC_VIDEO, New IWMEncVideoSource2(), New IWMEncSource())
            Sources.Add(source)
            Return source
        End Function
    End Class

    Public Class IWMEncSource
        Friend Input As String
        ''' <summary>1 runs an analysis pass before the encoding pass.</summary>
        Public Property PreProcessPass As Integer

        ''' <summary>
        ''' Only the path is kept; scheme and initData are ignored, unlike the encoder, which uses
        ''' the scheme to choose between a file, a device or a screen capture.
        ''' </summary>
        Public Sub SetInput(ByVal url As String, ByVal scheme As String, ByVal initData As String)
            Input = url
        End Sub
    End Class

    Public Class IWMEncVideoSource2
        Inherits IWMEncSource
        Public ReadOnly Property PostviewCollection As New IWMEncDataViewCollection
        Public Property CroppingTopMargin As Integer
        Public Property CroppingBottomMargin As Integer
        Public Property CroppingLeftMargin As Integer
        Public Property CroppingRightMargin As Integer
        Public Property Optimization As WMENC_VIDEO_OPTIMIZATION
        ''' <summary>The source's length in milliseconds, known once the encoder is prepared.</summary>
        Public Property Duration As Long
    End Class

    Public Class IWMEncDataViewCollection
        Private _count As Integer

        ''' <summary>Registers a view of this stream and returns its stream cookie.</summary>
        Public Function Add(ByVal view As Object) As Integer
            _count += 1
            Dim cookie As Integer = (GetHashCode() And &HFFFF) * 16 + _count
            CType(view, WMPREVIEWLib.WMEncDataView).Streams.Add(cookie)
            Return cookie
        End Function
    End Class

    Public Class IWMEncDisplayInfo
        Public Property Title As String
        Public Property Description As String
        Public Property Author As String
        Public Property Copyright As String
    End Class

    ''' <summary>Plain stand-in: reports standard optimisation for every source.</summary>
    Public Class IWMEncContentAnalyzer
        Public Property SourceGroup As IWMEncSourceGroup

        Public Sub Start()
        End Sub

        Public Sub [Stop]()
        End Sub

        Public ReadOnly Property [Property](ByVal sourceType As WMENC_SOURCE_TYPE, ByVal index As Integer, ByVal name As String) As Object
            Get
                Return WMENC_VIDEO_OPTIMIZATION.WMENC_VIDEO_STANDARD
            End Get
        End Property
    End Class

    Public Class IWMEncFile2
        Public Property LocalFileName As String
    End Class

    Public Class IWMEncStatistics
        Public ReadOnly Property FileArchiveStats As New IWMEncFileArchiveStats
    End Class

    Public Class IWMEncFileArchiveStats
        ''' <summary>The length encoded so far in this pass, in tens of seconds.</summary>
        Public Property FileDuration As Double
    End Class

    Public Class WMEncoder
        Public Event OnStateChange(ByVal state As WMENC_ENCODER_STATE)

        ''' <summary>
        ''' Events are raised on the thread that created the encoder, and the encoder waits for each
        ''' handler to return, as COM's apartment did.
        ''' </summary>
        Private ReadOnly _context As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly _lock As New Object
        Private _state As WMENC_ENCODER_STATE = WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
        Private _process As Process
        Private _stopRequested As Boolean

        Public ReadOnly Property SourceGroupCollection As New IWMEncSourceGroupCollection
        Public ReadOnly Property DisplayInfo As New IWMEncDisplayInfo
        Public ReadOnly Property ContentAnalyzer As New IWMEncContentAnalyzer
        Public ReadOnly Property File As New IWMEncFile2
        Public ReadOnly Property Statistics As New IWMEncStatistics
        ''' <summary>
        ''' The value is only stored and nothing here reads it, whereas the encoder allows remote
        ''' administration when it is true.
        ''' </summary>
        Public Property RemoteAdmin As Boolean
        ''' <summary>0, or the exit code of the ffmpeg run that failed.</summary>
        Public Property ErrorState As Integer

        Public ReadOnly Property RunState As WMENC_ENCODER_STATE
            Get
                Return _state
            End Get
        End Property

        Public Sub Reset()
            If _state <> WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED Then Throw New InvalidOperationException("The encoder is running")
            SourceGroupCollection.Groups.Clear()
            SourceGroupCollection.Active = Nothing
            File.LocalFileName = Nothing
            ErrorState = 0
        End Sub

        ''' <summary>Checks that the active source group, its profile and the output file leave something to encode.</summary>
        Public Sub PrepareToEncode(ByVal prepare As Boolean)
            Dim group As IWMEncSourceGroup = SourceGroupCollection.Active
            If group Is Nothing OrElse group.Sources.Count = 0 Then Throw New InvalidOperationException("No active source group with a source")
            If group.Profile Is Nothing Then Throw New InvalidOperationException("The active source group has no profile")
            group.Profile.Validate()
            If String.IsNullOrEmpty(File.LocalFileName) Then Throw New InvalidOperationException("No output file is set")
            For Each source As IWMEncSource In group.Sources
                If Not IO.File.Exists(source.Input) Then Throw New FileNotFoundException("The source cannot be read: " & source.Input)
                Dim video As IWMEncVideoSource2 = TryCast(source, IWMEncVideoSource2)
                Dim kind As String = If(video Is Nothing, "a", "v")
                Using decode As Process = StartTool("ffmpeg", "-v error -nostdin -i " & WindowsPath(source.Input) & " -map 0:" & kind & ":0 -frames:" & kind & " 1 -f null -")
                    decode.WaitForExit()
                    If decode.ExitCode <> 0 Then Throw New InvalidOperationException("No decoder can open the source's " & If(video Is Nothing, "audio", "video") & " stream: " & source.Input)
                End Using
                If video IsNot Nothing Then
                    Dim seconds As Double
                    Double.TryParse(RunTool("ffprobe", "-v error -show_entries format=duration -of csv=p=0 " & WindowsPath(source.Input)), NumberStyles.Float, CultureInfo.InvariantCulture, seconds)
                    video.Duration = CLng(seconds * 1000)
                End If
            Next
        End Sub

        Public Sub Start()
            PrepareToEncode(True)
            Dim group As IWMEncSourceGroup = SourceGroupCollection.Active
            Dim twoPass As Boolean = group.Sources.Exists(Function(s) s.PreProcessPass = 1)
            Dim passes As String() = If(twoPass, {Arguments(group, 1), Arguments(group, 2)}, {Arguments(group, 0)})
            _stopRequested = False
            ErrorState = 0
            Notify(WMENC_ENCODER_STATE.WMENC_ENCODER_STARTING)
            Dim worker As New Thread(Sub() Encode(passes))
            worker.IsBackground = True
            worker.Start()
        End Sub

        ''' <summary>Ends ffmpeg; a stopped encoder is left as it is.</summary>
        Public Sub [Stop]()
            SyncLock _lock
                If _state = WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED Then Return
                _stopRequested = True
                If _process IsNot Nothing AndAlso Not _process.HasExited Then _process.Kill()
            End SyncLock
        End Sub

        Private Sub Encode(ByVal passes As String())
            For pass As Integer = 0 To passes.Length - 1
                If pass > 0 Then Notify(WMENC_ENCODER_STATE.WMENC_ENCODER_END_PREPROCESS)
                Notify(WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING)
                Dim exitCode As Integer = RunPass(passes(pass))
                If _stopRequested Then Exit For
                If exitCode <> 0 Then
                    ErrorState = exitCode
                    Exit For
                End If
            Next
            For Each log As String In Directory.GetFiles(Path.GetDirectoryName(PassLog), Path.GetFileName(PassLog) & "*")
                IO.File.Delete(log)
            Next
            Notify(WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPING)
            Notify(WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED)
        End Sub

        Private ReadOnly Property PassLog As String
            Get
                Return Path.Combine(Path.GetTempPath(), "wmencoder-" & GetHashCode())
            End Get
        End Property

        ''' <summary>Runs one ffmpeg pass, keeping FileDuration at the length it has encoded.</summary>
        Private Function RunPass(ByVal arguments As String) As Integer
            Statistics.FileArchiveStats.FileDuration = 0
            SyncLock _lock
                If _stopRequested Then Return 0
                _process = StartTool("ffmpeg", arguments)
            End SyncLock
            Dim line As String = _process.StandardOutput.ReadLine()
            While line IsNot Nothing
                If line.StartsWith("out_time_us=") AndAlso Not line.EndsWith("N/A") Then
                    Statistics.FileArchiveStats.FileDuration = CLng(line.Substring(12)) / 10000000.0
                End If
                line = _process.StandardOutput.ReadLine()
            End While
            _process.WaitForExit()
            Return _process.ExitCode
        End Function

        ''' <summary>ffmpeg's arguments for pass 0 (the only one), 1 (analysis) or 2 (encoding).</summary>
        Private Function Arguments(ByVal group As IWMEncSourceGroup, ByVal pass As Integer) As String
            Dim profile As IWMEncProfile2 = group.Profile
            Dim audience As IWMEncAudienceObj = profile.Audience
            Dim inputs As New List(Of String)
            Dim args As String = "-y -nostdin -v error -nostats -progress pipe:1"
            For Each source As IWMEncSource In group.Sources
                If Not inputs.Contains(source.Input) Then
                    inputs.Add(source.Input)
                    args &= " -i " & WindowsPath(source.Input)
                End If
            Next
            For Each source As IWMEncSource In group.Sources
                Dim video As IWMEncVideoSource2 = TryCast(source, IWMEncVideoSource2)
                If video Is Nothing Then
                    args &= " -map " & inputs.IndexOf(source.Input) & ":a:0" & If(pass = 1, "", AudioArguments(profile, audience))
                    Continue For
                End If
                Dim fps As Integer = audience.VideoFPS(0)
                Dim filters As New List(Of String)
                If video.CroppingTopMargin + video.CroppingBottomMargin + video.CroppingLeftMargin + video.CroppingRightMargin > 0 Then
                    filters.Add(String.Format("crop=iw-{0}-{1}:ih-{2}-{3}:{0}:{2}", video.CroppingLeftMargin, video.CroppingRightMargin, video.CroppingTopMargin, video.CroppingBottomMargin))
                End If
                filters.Add("scale=" & (audience.VideoWidth(0) And Not 1) & ":" & (audience.VideoHeight(0) And Not 1))
                args &= " -map " & inputs.IndexOf(source.Input) & ":v:0 -c:v " & VideoEncoder(audience.VideoCodec(0)) & " -fps_mode cfr -r " & fps & "/1000"
                If audience.VideoKeyFrameDistance(0) > 0 Then args &= " -g " & Math.Max(1L, audience.VideoKeyFrameDistance(0) * fps \ 1000000)
                Dim bitrate As Integer = audience.VideoBitrate(0)
                Select Case profile.VBRMode(WMENC_SOURCE_TYPE.WMENC_VIDEO, 0)
                    Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE, WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                        args &= " -b:v " & bitrate
                        If profile.VBRMode(WMENC_SOURCE_TYPE.WMENC_VIDEO, 0) = WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE Then args &= " -maxrate " & bitrate & " -bufsize " & CLng(bitrate) * audience.VideoBufferSize(0) \ 1000
                        If audience.VideoImageSharpness(0) > 0 Then filters.Add("unsharp=5:5:" & (audience.VideoImageSharpness(0) / 10).ToString(CultureInfo.InvariantCulture))
                    Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                        Dim peak As Integer = audience.VideoPeakBitrate(0)
                        args &= " -b:v " & bitrate & " -maxrate " & peak & " -bufsize " & CLng(peak) * audience.VideoBufferMax(0) \ 1000
                    Case WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                        args &= " -q:v " & (31 - audience.VideoCompressionQuality(0) * 30 \ 100)
                End Select
                args &= " -vf " & String.Join(",", filters)
                If pass > 0 Then args &= " -pass " & pass & " -passlogfile " & Quote(PassLog)
            Next
            If pass = 1 Then Return args & " -f null -"
            For Each tag As String() In {New String() {"title", DisplayInfo.Title}, New String() {"comment", DisplayInfo.Description},
                                         New String() {"author", DisplayInfo.Author}, New String() {"copyright", DisplayInfo.Copyright}}
                If Not String.IsNullOrEmpty(tag(1)) Then args &= " -metadata " & tag(0) & "=" & Quote(tag(1))
            Next
            Return args & " -f asf " & WindowsPath(File.LocalFileName)
        End Function

        Private Shared Function AudioArguments(ByVal profile As IWMEncProfile2, ByVal audience As IWMEncAudienceObj) As String
            Dim bitrate As Integer = audience.AudioBitrate
            If profile.VBRMode(WMENC_SOURCE_TYPE.WMENC_AUDIO, 0) = WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED Then bitrate = 32000 + bitrate * 1600
            Dim args As String = " -c:a " & AudioEncoder(audience.AudioCodec(0)) & " -ac " & audience.AudioChannels & " -ar " & audience.AudioSamplingRate
            Return If(AudioEncoder(audience.AudioCodec(0)) = "pcm_s16le", args, args & " -b:a " & bitrate)
        End Function

        Private Sub Notify(ByVal state As WMENC_ENCODER_STATE)
            _state = state
            If _context Is Nothing Then
                RaiseEvent OnStateChange(state)
            Else
                _context.Send(Sub(s) RaiseEvent OnStateChange(state), Nothing)
            End If
        End Sub

        ''' <summary>Starts ffmpeg or ffprobe with its standard output to read.</summary>
        Private Shared Function StartTool(ByVal tool As String, ByVal arguments As String) As Process
            Dim info As New ProcessStartInfo(tool, arguments)
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            Return Process.Start(info)
        End Function

        Private Shared Function RunTool(ByVal tool As String, ByVal arguments As String) As String
            Using run As Process = StartTool(tool, arguments)
                Dim output As String = run.StandardOutput.ReadToEnd()
                run.WaitForExit()
                Return output.Trim()
            End Using
        End Function

        ''' <summary>A Windows path, quoted for ffmpeg with the separators this system uses.</summary>
        Private Shared Function WindowsPath(ByVal path As String) As String
            Return Quote(path.Replace("\"c, "/"c))
        End Function

        Private Shared Function Quote(ByVal text As String) As String
            Return """" & text.Replace("\", "\\").Replace("""", "\""") & """"
        End Function
    End Class

End Namespace

Namespace WMPREVIEWLib

    ''' <summary>Plain stand-in for the preview renderer: it keeps which streams it views and draws nothing.</summary>
    Public Class WMEncDataView
        Friend ReadOnly Streams As New List(Of Integer)
        Private ReadOnly _viewing As New List(Of Integer)

        ''' <summary>
        ''' Only the stream is checked; windowHandle is ignored, unlike the preview control, which
        ''' renders into that window.
        ''' </summary>
        Public Sub SetViewProperties(ByVal stream As Integer, ByVal windowHandle As Integer)
            CheckStream(stream)
        End Sub

        Public Sub StartView(ByVal stream As Integer)
            CheckStream(stream)
            If Not _viewing.Contains(stream) Then _viewing.Add(stream)
        End Sub

        Public Sub StopAllViews()
            _viewing.Clear()
        End Sub

        Private Sub CheckStream(ByVal stream As Integer)
            If Not Streams.Contains(stream) Then Throw New ArgumentException("No stream " & stream & " is added to this view")
        End Sub
    End Class

End Namespace
