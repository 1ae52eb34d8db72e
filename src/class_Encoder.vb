' Wraps the Windows Media Encoder COM library to encode one source into a file, using settings the
' caller puts on the Profile properties. BuildProfile turns those settings into the shared profile
' object: content type, audience, codecs, bitrates and a checked audio format. It must run before
' SpinUp, because EncoderStart reads that profile's content type. EncoderStart then creates a new
' encoder, adds sources, metadata, cropping, pass settings and the output file, picks a source
' duration and starts encoding. Encoder state events update the status text, the pass counter and
' form controls. Callers poll PercentComplete, TimeRemaining and StatusAvailable, which read that
' same shared state.
Option Explicit On 
Imports System.Threading
''' <summary>
''' Holds one encoder, one profile and one postview object for its lifetime. The encoder object is
''' replaced on each EncoderStart, while the profile is cleared and rebuilt on each BuildProfile.
''' </summary>
Public Class class_Encoder
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Declared WithEvents so EncoderStateChange receives OnStateChange. Assigning a new encoder to
    ''' this field in EncoderStart moves the Handles binding to the new instance, so events from an
    ''' older encoder are no longer handled.
    ''' </summary>
    Private WithEvents _wmeEncoder As New WMEncoderLib.WMEncoder
    ''' <summary>
    ''' One postview view object is reused across encodes; EncoderStart adds it to the video
    ''' source's postview collection, and PostViewStart and PostViewStop drive it by the stream
    ''' index kept in _lngPostviewStream.
    ''' </summary>
    Private _wmePostView As New WMPREVIEWLib.WMEncDataView

    'CONSTANT DECLARATIONS - DO NOT CHANGE THESE UNLESS YOU KNOW WHAT YOU'RE DOING
    'AUDIO CODEC CONSTANTS
    Private Const _WMASTD As String = "WMASTD"                      'WMAv1
    ''' <summary>
    ''' These audio codec names are the values ProfileAudioCodec is matched against in
    ''' GetAudioCodecIndex; any other string, including Nothing, falls back to the standard audio
    ''' codec there.
    ''' </summary>
    Private Const _WMAPRO As String = "WMAPRO"                      'WMAv2
    Private Const _WMALSL As String = "WMALSL"                      '5.1
    Private Const _WMSPEECH As String = "WMSP"                      'SPEECH
    Private Const _PCM As String = "PCM"                            'UNCOMPRESSED

    'AUDIO FOURCC CONSTANT DECLARATIONS
    Private Const _WMASTD_FOURCC As Integer = &H161
    ''' <summary>
    ''' Audio FourCC values handed to GetCodecIndexFromFourCC, which turns them into the profile's
    ''' codec index; each pairs with the codec name of the same prefix above.
    ''' </summary>
    Private Const _WMAPRO_FOURCC As Integer = &H162
    Private Const _WMALSL_FOURCC As Integer = &H163
    Private Const _WMSPEECH_FOURCC As Integer = &HA
    Private Const _PCM_FOURCC As Integer = &H0

    'VIDEO CODEC CONSTANTS
    Private Const _WMV7 As String = "WMV7"                          'WMV7
    ''' <summary>
    ''' Video codec names matched in GetVideoCodecIndex; an unrecognised ProfileVideoCodec selects
    ''' the WMV9 entry instead of failing.
    ''' </summary>
    Private Const _WMV8 As String = "WMV8"                          'WMV8
    Private Const _WMV9 As String = "WMV9"                          'WMV9
    Private Const _WVC1 As String = "WVC1"                          'VC1
    Private Const _WMS9 As String = "WMS9"                          'SCREEN
    Private Const _MP41 As String = "MP41"                          'MP4S
    Private Const _UNCOMP As String = "UNCOMP"                      'UNCOMPRESSED

    'VIDEO FOURCC CONSTANT DECLARATIONS
    Private Const _WMV7_FOURCC As Integer = &H31564D57
    ''' <summary>
    ''' Video FourCC values looked up through GetCodecIndexFromFourCC; each pairs with the codec
    ''' name of the same prefix above.
    ''' </summary>
    Private Const _WMV8_FOURCC As Integer = &H32564D57
    Private Const _WMV9_FOURCC As Integer = &H33564D57
    Private Const _WVC1_FOURCC As Integer = &H31435657
    Private Const _WMS9_FOURCC As Integer = &H3253534D
    Private Const _MP41_FOURCC As Integer = &H5334504D
    Private Const _UNCOMP_FOURCC As Integer = &H0

    'PROFILE VARIABLES
    Private _wmeProfile As New WMEncoderLib.WMEncProfile2
    ''' <summary>
    ''' Used both as the profile name in BuildProfile and as the name of the single source group
    ''' EncoderStart creates.
    ''' </summary>
    Private _strProfileName As String = "Encode360Profile"
    ''' <summary>
    ''' The stream counts only matter as zero or above zero: BuildProfile picks audio-plus-video,
    ''' audio-only or video-only content from them and fails when both are zero.
    ''' </summary>
    Private _intProfileAudioStreamCount As Integer = 0
    Private _intProfileVideoStreamCount As Integer = 0

    'Source Specific Variables
    Private _strProfileAudioStreamSource As String = Nothing
    ''' <summary>
    ''' File paths passed to SetInput for the audio and video sources; the destination becomes the
    ''' output file's LocalFileName.
    ''' </summary>
    Private _strProfileVideoStreamSource As String = Nothing
    Private _strProfileVideoDestination As String = Nothing
    ''' <summary>
    ''' Metadata strings written to the encoder's display info only when non-empty; in VB a Nothing
    ''' string compares equal to "", so unset values are skipped as well.
    ''' </summary>
    Private _strProfileInfoTitle As String = Nothing
    Private _strProfileInfoDescription As String = Nothing
    Private _strProfileInfoAuthor As String = Nothing
    Private _strProfileInfoCopyright As String = Nothing

    'Audience Specific Variables
    Private _intProfileAudienceSize As Integer = 100000

    'Video Codec Specific Variables
    Private _strProfileVideoCodec As String = Nothing
    ''' <summary>
    ''' Video settings copied into the audience by BuildProfile; which of the bitrate, peak, buffer
    ''' and quality values are used depends on _wmeProfileVideoBitRateMode.
    ''' </summary>
    Private _intProfileVideoHeight As Integer = 0
    Private _intProfileVideoWidth As Integer = 0
    Private _intProfileVideoFrameRate As Integer = 0
    ''' <summary>
    ''' Chooses both which audience properties BuildProfile sets and, when two-pass is on with audio
    ''' and video, whether the video source gets a preprocessing pass.
    ''' </summary>
    Private _wmeProfileVideoBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = 0
    Private _intProfileVideoBitRate As Integer = 0
    Private _intProfileVideoBitRateMax As Integer = 0
    Private _intProfileVideoCompressionQuality As Integer = 0
    Private _intProfileVideoImageSharpness As Integer = 0
    Private _intProfileVideoKeyframeDistance As Integer = 0
    Private _intProfileVideoBufferSize As Integer = 0
    Private _intProfileVideoBufferMax As Integer = 0
    ''' <summary>
    ''' Despite applying to video by name, EncoderStart also reads this flag for audio-only content
    ''' to turn on the audio source's preprocessing pass.
    ''' </summary>
    Private _boolProfileVideoTwoPass As Boolean = False
    ''' <summary>
    ''' Crop margins are applied only when this flag is set and the content type includes video.
    ''' </summary>
    Private _boolProfileVideoCropping As Boolean = False
    Private _intProfileVideoCropTop As Integer = 0
    Private _intProfileVideoCropBottom As Integer = 0
    Private _intProfileVideoCropLeft As Integer = 0
    Private _intProfileVideoCropRight As Integer = 0

    'Audio Codec Specific Variables
    Private _strProfileAudioCodec As String = Nothing
    ''' <summary>
    ''' Audio settings checked against the codec's format list in BuildProfile; a match can
    ''' overwrite the bitrate and resolution fields with the format's exact values.
    ''' </summary>
    Private _intProfileAudioChannels As Integer = 0
    Private _intProfileAudioSamplingRate As Integer = 0
    Private _intProfileAudioResolution As Integer = 0
    Private _wmeProfileAudioBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = 0
    Private _intProfileAudioBitRate As Integer = 0
    Private _intProfileAudioBitRateMax As Integer = 0
    Private _intProfileAudioCompressionQuality As Integer = 0
    Private _intProfileAudioBufferSize As Integer = 0
    Private _intProfileAudioBufferMax As Integer = 0

    'ENCODER VARIABLES
    Private _intVideoDuration As Integer = 0
    ''' <summary>
    ''' Text for the current encoder state, written by EncoderStateChange and returned by
    ''' StatusText; it stays Nothing until the first state event.
    ''' </summary>
    Private _strEncoderState As String = Nothing
    ''' <summary>
    ''' Pass counter: 0 for single-pass, 1 while the preprocessing pass runs, and 2 after the
    ''' end-of-preprocess event; GetStatusAvailable and the running status text read it.
    ''' </summary>
    Private _intPassNumber As Integer = 0
    ''' <summary>
    ''' Denominator for GetPercentComplete, chosen in EncoderStart from the encoder-reported and
    ''' caller-supplied durations, both in the same unit.
    ''' </summary>
    Private _intSourceDuration As Integer = 0
    ''' <summary>
    ''' Index returned when the postview view was added to the video source; 0 until EncoderStart
    ''' adds one, and cast to Integer for every view call.
    ''' </summary>
    Private _lngPostviewStream As Long = 0

    'MISC
    Private _boolEncodeInProgress As Boolean = False
    Private _thread As Thread
    ''' <summary>
    ''' Set right after the encoder starts; GetTimeRemaining measures elapsed time from here.
    ''' </summary>
    Private _dtmTimeStart As Date
    ''' <summary>
    ''' Cached by GetPercentComplete so GetTimeRemaining can use the last computed value without
    ''' querying the encoder again.
    ''' </summary>
    Private _intPercentComplete As Integer = 0
    ''' <summary>
    ''' Cleared at the start of EncoderStart and set by any fatal setup step, so after SpinUp it
    ''' reports whether the encode actually began.
    ''' </summary>
    Private _boolErrorOccur As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' Reflects only the most recent EncoderStart; BuildProfile failures are not recorded here but
    ''' show as a Nothing return.
    ''' </summary>
    Public ReadOnly Property ErrorOccured() As Boolean
        Get
            Return _boolErrorOccur
        End Get
    End Property

    'AUDIO PROFILE PROPERTIES
    Public Property ProfileAudioStreamCount() As Integer
        Get
            Return _intProfileAudioStreamCount
        End Get
        Set(ByVal _intAudioStreamCount As Integer)
            _intProfileAudioStreamCount = _intAudioStreamCount
        End Set
    End Property

    Public Property ProfileVideoStreamCount() As Integer
        Get
            Return _intProfileVideoStreamCount
        End Get
        Set(ByVal _intVideoStreamCount As Integer)
            _intProfileVideoStreamCount = _intVideoStreamCount
        End Set
    End Property

    ''' <summary>
    ''' Path handed to the audio source's SetInput; ignored when the built content type has no
    ''' audio.
    ''' </summary>
    Public Property ProfileAudioStreamSource() As String
        Get
            Return _strProfileAudioStreamSource
        End Get
        Set(ByVal _strAudioStreamSource As String)
            _strProfileAudioStreamSource = _strAudioStreamSource
        End Set
    End Property

    Public Property ProfileVideoStreamSource() As String
        Get
            Return _strProfileVideoStreamSource
        End Get
        Set(ByVal _strVideoStreamSource As String)
            _strProfileVideoStreamSource = _strVideoStreamSource
        End Set
    End Property

    ''' <summary>
    ''' Written to the encoder's output file name just before PrepareToEncode.
    ''' </summary>
    Public Property ProfileVideoDestination() As String
        Get
            Return _strProfileVideoDestination
        End Get
        Set(ByVal _strVideoDestination As String)
            _strProfileVideoDestination = _strVideoDestination
        End Set
    End Property

    ''' <summary>
    ''' Optional metadata; the four info properties are each copied only when not empty.
    ''' </summary>
    Public Property ProfileInfoTitle() As String
        Get
            Return _strProfileInfoTitle
        End Get
        Set(ByVal _strTitle As String)
            _strProfileInfoTitle = _strTitle
        End Set
    End Property

    Public Property ProfileInfoDescription() As String
        Get
            Return _strProfileInfoDescription
        End Get
        Set(ByVal _strDescription As String)
            _strProfileInfoDescription = _strDescription
        End Set
    End Property

    Public Property ProfileInfoAuthor() As String
        Get
            Return _strProfileInfoAuthor
        End Get
        Set(ByVal _strAuthor As String)
            _strProfileInfoAuthor = _strAuthor
        End Set
    End Property

    Public Property ProfileInfoCopyright() As String
        Get
            Return _strProfileInfoCopyright
        End Get
        Set(ByVal _strCopyright As String)
            _strProfileInfoCopyright = _strCopyright
        End Set
    End Property

    'VIDEO PROFILE PROPERTIES
    Public Property ProfileVideoCodec() As String
        Get
            Return _strProfileVideoCodec
        End Get
        Set(ByVal _strVideoCodec As String)
            _strProfileVideoCodec = _strVideoCodec
        End Set
    End Property

    Public Property ProfileVideoHeight() As Integer
        Get
            Return _intProfileVideoHeight
        End Get
        Set(ByVal _intVideoHeight As Integer)
            _intProfileVideoHeight = _intVideoHeight
        End Set
    End Property

    Public Property ProfileVideoWidth() As Integer
        Get
            Return _intProfileVideoWidth
        End Get
        Set(ByVal _intVideoWidth As Integer)
            _intProfileVideoWidth = _intVideoWidth
        End Set
    End Property

    Public Property ProfileVideoFrameRate() As Integer
        Get
            Return _intProfileVideoFrameRate
        End Get
        Set(ByVal _intVideoFrameRate As Integer)
            _intProfileVideoFrameRate = _intVideoFrameRate
        End Set
    End Property

    ''' <summary>
    ''' Selects which video audience values BuildProfile applies: bitrate, sharpness and buffer for
    ''' none or bitrate-based, bitrate, peak and buffer max for peak, and only compression quality
    ''' for unconstrained.
    ''' </summary>
    Public Property ProfileVideoBitRateMode() As WMEncoderLib.WMENC_PROFILE_VBR_MODE
        Get
            Return _wmeProfileVideoBitRateMode
        End Get
        Set(ByVal _wmeVideoBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE)
            _wmeProfileVideoBitRateMode = _wmeVideoBitRateMode
        End Set
    End Property

    Public Property ProfileVideoBitRate() As Integer
        Get
            Return _intProfileVideoBitRate
        End Get
        Set(ByVal _intVideoBitRate As Integer)
            _intProfileVideoBitRate = _intVideoBitRate
        End Set
    End Property

    Public Property ProfileVideoBitRateMax() As Integer
        Get
            Return _intProfileVideoBitRateMax
        End Get
        Set(ByVal _intVideoBitRateMax As Integer)
            _intProfileVideoBitRateMax = _intVideoBitRateMax
        End Set
    End Property

    Public Property ProfileVideoCompressionQuality() As Integer
        Get
            Return _intProfileVideoCompressionQuality
        End Get
        Set(ByVal _intVideoCompressionQuality As Integer)
            _intProfileVideoCompressionQuality = _intVideoCompressionQuality
        End Set
    End Property

    Public Property ProfileVideoImageSharpness() As Integer
        Get
            Return _intProfileVideoImageSharpness
        End Get
        Set(ByVal _intVideoImageSharpness As Integer)
            _intProfileVideoImageSharpness = _intVideoImageSharpness
        End Set
    End Property

    ''' <summary>
    ''' Copied to the audience's keyframe distance for every bitrate mode.
    ''' </summary>
    Public Property ProfileVideoKeyframeDistance() As Integer
        Get
            Return _intProfileVideoKeyframeDistance
        End Get
        Set(ByVal _intVideoKeyframeDistance As Integer)
            _intProfileVideoKeyframeDistance = _intVideoKeyframeDistance
        End Set
    End Property

    Public Property ProfileVideoBufferSize() As Integer
        Get
            Return _intProfileVideoBufferSize
        End Get
        Set(ByVal _intVideoBufferSize As Integer)
            _intProfileVideoBufferSize = _intVideoBufferSize
        End Set
    End Property

    Public Property ProfileVideoBufferMax() As Integer
        Get
            Return _intProfileVideoBufferMax
        End Get
        Set(ByVal _intVideoBufferMax As Integer)
            _intProfileVideoBufferMax = _intVideoBufferMax
        End Set
    End Property

    ''' <summary>
    ''' When true, EncoderStart enables a preprocessing pass and the status text reports pass 1 or 2
    ''' of 2.
    ''' </summary>
    Public Property ProfileVideoTwoPass() As Boolean
        Get
            Return _boolProfileVideoTwoPass
        End Get
        Set(ByVal _boolVideoTwoPass As Boolean)
            _boolProfileVideoTwoPass = _boolVideoTwoPass
        End Set
    End Property

    ''' <summary>
    ''' Master switch for the four crop margin properties below; without it the margins are never
    ''' sent to the video source.
    ''' </summary>
    Public Property ProfileVideoCropping() As Boolean
        Get
            Return _boolProfileVideoCropping
        End Get
        Set(ByVal _boolVideoCropping As Boolean)
            _boolProfileVideoCropping = _boolVideoCropping
        End Set
    End Property

    Public Property ProfileVideoCropTop() As Integer
        Get
            Return _intProfileVideoCropTop
        End Get
        Set(ByVal _intVideoCropTop As Integer)
            _intProfileVideoCropTop = _intVideoCropTop
        End Set
    End Property

    Public Property ProfileVideoCropBottom() As Integer
        Get
            Return _intProfileVideoCropBottom
        End Get
        Set(ByVal _intVideoCropBottom As Integer)
            _intProfileVideoCropBottom = _intVideoCropBottom
        End Set
    End Property

    Public Property ProfileVideoCropLeft() As Integer
        Get
            Return _intProfileVideoCropLeft
        End Get
        Set(ByVal _intVideoCropLeft As Integer)
            _intProfileVideoCropLeft = _intVideoCropLeft
        End Set
    End Property

    Public Property ProfileVideoCropRight() As Integer
        Get
            Return _intProfileVideoCropRight
        End Get
        Set(ByVal _intVideoCropRight As Integer)
            _intProfileVideoCropRight = _intVideoCropRight
        End Set
    End Property

    'AUDIO PROFILE PROPERTIES
    Public Property ProfileAudioCodec() As String
        Get
            Return _strProfileAudioCodec
        End Get
        Set(ByVal _strAudioCodec As String)
            _strProfileAudioCodec = _strAudioCodec
        End Set
    End Property

    Public Property ProfileAudioChannels() As Integer
        Get
            Return _intProfileAudioChannels
        End Get
        Set(ByVal _intAudioChannels As Integer)
            _intProfileAudioChannels = _intAudioChannels
        End Set
    End Property

    ''' <summary>
    ''' Must equal a sampling rate of one of the chosen codec's formats, or BuildProfile finds no
    ''' valid bitrate for non-unconstrained modes.
    ''' </summary>
    Public Property ProfileAudioSamplingRate() As Integer
        Get
            Return _intProfileAudioSamplingRate
        End Get
        Set(ByVal _intAudioSamplingRate As Integer)
            _intProfileAudioSamplingRate = _intAudioSamplingRate
        End Set
    End Property

    ''' <summary>
    ''' May be replaced by BuildProfile with the resolution of the matched codec format, so reading
    ''' it after BuildProfile can return a different value than was set.
    ''' </summary>
    Public Property ProfileAudioResolution() As Integer
        Get
            Return _intProfileAudioResolution
        End Get
        Set(ByVal _intAudioResolution As Integer)
            _intProfileAudioResolution = _intAudioResolution
        End Set
    End Property

    Public Property ProfileAudioBitRateMode() As WMEncoderLib.WMENC_PROFILE_VBR_MODE
        Get
            Return _wmeProfileAudioBitRateMode
        End Get
        Set(ByVal _wmeAudioBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE)
            _wmeProfileAudioBitRateMode = _wmeAudioBitRateMode
        End Set
    End Property

    ''' <summary>
    ''' BuildProfile replaces this with the matched format's exact bitrate when the requested value
    ''' is within 10 percent of it.
    ''' </summary>
    Public Property ProfileAudioBitRate() As Integer
        Get
            Return _intProfileAudioBitRate
        End Get
        Set(ByVal _intAudioBitRate As Integer)
            _intProfileAudioBitRate = _intAudioBitRate
        End Set
    End Property

    Public Property ProfileAudioBitRateMax() As Integer
        Get
            Return _intProfileAudioBitRateMax
        End Get
        Set(ByVal _intAudioBitRateMax As Integer)
            _intProfileAudioBitRateMax = _intAudioBitRateMax
        End Set
    End Property

    Public Property ProfileAudioCompressionQuality() As Integer
        Get
            Return _intProfileAudioCompressionQuality
        End Get
        Set(ByVal _intAudioCompressionQuality As Integer)
            _intProfileAudioCompressionQuality = _intAudioCompressionQuality
        End Set
    End Property

    Public Property ProfileAudioBufferSize() As Integer
        Get
            Return _intProfileAudioBufferSize
        End Get
        Set(ByVal _intAudioBufferSize As Integer)
            _intProfileAudioBufferSize = _intAudioBufferSize
        End Set
    End Property

    Public Property ProfileAudioBufferMax() As Integer
        Get
            Return _intProfileAudioBufferMax
        End Get
        Set(ByVal _intAudioBufferMax As Integer)
            _intProfileAudioBufferMax = _intAudioBufferMax
        End Set
    End Property

    ''' <summary>
    ''' Caller-supplied source length, used when the encoder reports no duration or a shorter one
    ''' than this.
    ''' </summary>
    Public Property VideoDuration() As Integer
        Get
            Return _intVideoDuration
        End Get
        Set(ByVal _intVideoDurationIn As Integer)
            _intVideoDuration = _intVideoDurationIn
        End Set
    End Property

    ''' <summary>
    ''' Normally set by EncoderStart when the video postview is added; setting it changes which
    ''' stream PostViewStart shows.
    ''' </summary>
    Public Property PostviewStream() As Long
        Get
            Return _lngPostviewStream
        End Get
        Set(ByVal _lngPostviewStreamIn As Long)
            _lngPostviewStream = _lngPostviewStreamIn
        End Set
    End Property

    ''' <summary>
    ''' True only outside the first pass and once a source duration is known, so callers can tell
    ''' when PercentComplete is meaningful.
    ''' </summary>
    Public ReadOnly Property StatusAvailable() As Boolean
        Get
            Return GetStatusAvailable()
        End Get
    End Property
    ''' <summary>
    ''' Each read queries the encoder statistics and also refreshes the cached value TimeRemaining
    ''' uses, so read this before TimeRemaining.
    ''' </summary>
    Public ReadOnly Property PercentComplete() As Integer
        Get
            Return GetPercentComplete()
        End Get
    End Property
    ''' <summary>
    ''' Minutes left, estimated from the last PercentComplete read; 0 when no percentage has been
    ''' computed.
    ''' </summary>
    Public ReadOnly Property TimeRemaining() As Double
        Get
            Return GetTimeRemaining()
        End Get
    End Property
    ''' <summary>
    ''' Human-readable state set by EncoderStateChange.
    ''' </summary>
    Public ReadOnly Property StatusText() As String
        Get
            Return _strEncoderState
        End Get
    End Property
    ''' <summary>
    ''' Reads the run state straight from the current encoder object rather than from cached text.
    ''' </summary>
    Public ReadOnly Property Status() As WMEncoderLib.WMENC_ENCODER_STATE
        Get
            Return _wmeEncoder.RunState
        End Get
    End Property

#End Region

#Region "Methods"

    'PROFILE SETUP
    Public Function BuildProfile() As WMEncoderLib.IWMEncProfile2
        ' Rebuilds the shared profile from the Profile properties in three guarded stages: content
        ' type, audience and codec settings, then validation. Any failure is logged and returns
        ' Nothing; success returns the shared profile object itself, which EncoderStart later
        ' assigns to the source group.
        Dim strAction As String

        strAction = "class_Encoder/BuildProfile"
        subSupport_LogDebugInfo("[INFO] " & strAction & ": Event Raised", False)
        strAction = "class_Encoder/BuildProfile/SetupProfile"
        subSupport_LogDebugInfo("[INFO] " & strAction & ": Action Called", False)

        Try
            ' Clearing first stops settings from an earlier build leaking into this one, since the
            ' same profile object is reused.
            _wmeProfile.Clear()
            _wmeProfile.ProfileName = _strProfileName
            ' Both counts above zero give audio-plus-video content; otherwise audio alone, then
            ' video alone; with neither, the Else branch throws. Each branch sets the bitrate mode
            ' only for the streams it includes.
            If _intProfileAudioStreamCount > 0 And _intProfileVideoStreamCount > 0 Then
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio And Video Streams Detected", False)
                'SETUP PROFILE CONTENT TYPE
                'Content Video Common (17)
                _wmeProfile.ContentType = WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                'SET AUDIO AND VIDEO BITRATE MODE
                _wmeProfile.VBRMode(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO, 0) = _wmeProfileAudioBitRateMode
                _wmeProfile.VBRMode(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO, 0) = _wmeProfileVideoBitRateMode
            ElseIf _intProfileAudioStreamCount > 0 Then
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Stream Only Detected", False)
                'SETUP PROFILE CONTENT TYPE
                'Content Audio (1)
                _wmeProfile.ContentType = WMENC_CONTENT_ONE_AUDIO
                'SET AUDIO BITRATE MODE
                _wmeProfile.VBRMode(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO, 0) = _wmeProfileAudioBitRateMode
            ElseIf _intProfileVideoStreamCount > 0 Then
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Stream Only Detected", False)
                'SETUP PROFILE CONTENT TYPE
                'Content VideoSource Only (16)
                _wmeProfile.ContentType = WMENC_CONTENT_ONE_VIDEO
                'SET VIDEO BITRATE MODE
                _wmeProfile.VBRMode(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO, 0) = _wmeProfileVideoBitRateMode
            Else
                ' Zero streams on both sides lands in the handler below, which returns Nothing.
                Throw New Exception("No Audio or Video stream detected")
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strAction & ": " & ex.Message, True)
            BuildProfile = Nothing
            Exit Function
        End Try

        'SETUP AUDIENCE
        strAction = "class_Encoder/BuildProfile/SetupAudience"
        subSupport_LogDebugInfo("[INFO] " & strAction & ": Action Called", False)
        ' The audience is added outside the Try blocks, so an exception from AddAudience
        ' propagates to the caller rather than producing a Nothing return.
        Dim _wmeAudience As WMEncoderLib.IWMEncAudienceObj = _wmeProfile.AddAudience(_intProfileAudienceSize)

        Try
            'VIDEO SETTINGS
            If _intProfileVideoStreamCount > 0 Then
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Setting Up Video Stream...", False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Codec: " & _strProfileVideoCodec, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Width: " & _intProfileVideoWidth, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Height: " & _intProfileVideoHeight, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Frame Rate: " & _intProfileVideoFrameRate, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video BitRate Mode: " & _wmeProfileVideoBitRateMode.ToString, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Bitrate Size: " & _intProfileVideoBitRate, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Bitrate Max: " & _intProfileVideoBitRateMax, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Video Compression Quality: " & _intProfileVideoCompressionQuality, False)

                'SELECT CODEC
                Dim _intVideoCodecIndex As Integer = GetVideoCodecIndex(_strProfileVideoCodec)
                ' GetVideoCodecIndex maps the codec name through its FourCC to the profile's own
                ' codec index, and that index, not the FourCC, is what the audience stores.
                Dim _strCodec As String = ""
                _wmeProfile.EnumVideoCodec(_intVideoCodecIndex, _strCodec)

                _wmeAudience.VideoCodec(0) = _intVideoCodecIndex
                _wmeAudience.Property(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO, 0, "DeviceConformanceTarget") = ""
                _wmeAudience.VideoKeyFrameDistance(0) = _intProfileVideoKeyframeDistance
                _wmeAudience.VideoWidth(0) = _intProfileVideoWidth
                _wmeAudience.VideoHeight(0) = _intProfileVideoHeight
                _wmeAudience.VideoFPS(0) = _intProfileVideoFrameRate

                ' A bitrate mode not listed here leaves the audience's bitrate values as set by
                ' AddAudience.
                Select Case _wmeProfileVideoBitRateMode
                    Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE,
                         WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                        _wmeAudience.VideoBitrate(0) = _intProfileVideoBitRate
                        _wmeAudience.VideoImageSharpness(0) = _intProfileVideoImageSharpness
                        _wmeAudience.VideoBufferSize(0) = _intProfileVideoBufferSize
                    Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                        _wmeAudience.VideoBitrate(0) = _intProfileVideoBitRate
                        _wmeAudience.VideoPeakBitrate(0) = _intProfileVideoBitRateMax
                        _wmeAudience.VideoBufferMax(0) = _intProfileVideoBufferMax
                    Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                        _wmeAudience.VideoCompressionQuality(0) = _intProfileVideoCompressionQuality
                End Select

            End If

            'AUDIO SETTINGS
            If _intProfileAudioStreamCount > 0 Then
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Setting Up Audio Stream...", False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Codec: " & _strProfileAudioCodec, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Bitrate: " & _intProfileAudioBitRate, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio BitRate Mode: " & _wmeProfileAudioBitRateMode.ToString, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Channels: " & _intProfileAudioChannels, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Sampling Rate: " & _intProfileAudioSamplingRate, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Resolution: " & _intProfileAudioResolution, False)
                subSupport_LogDebugInfo("[INFO] " & strAction & ": Audio Compression Quality: " & _intProfileAudioCompressionQuality, False)

                ' Audio setup mirrors video: the codec name becomes an index via its FourCC, then
                ' the requested format is checked against the codec's format list before
                ' SetAudioConfig.
                Dim _intAudioCodecIndex As Integer = GetAudioCodecIndex(_strProfileAudioCodec)
                Dim _strCodec As String = ""
                _wmeProfile.EnumAudioCodec(_intAudioCodecIndex, _strCodec)

                _wmeAudience.AudioCodec(0) = _intAudioCodecIndex
                'CHECK AVAILABLE AUDIO BITRATES
                If Not _wmeProfileAudioBitRateMode = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED Then
                    ' Quality-based unconstrained mode skips this check because no target bitrate
                    ' applies; every other mode needs a codec format whose channels, sampling rate
                    ' and bitrate fit the request.
                    Dim _boolBitRateValid As Boolean = False
                    Dim _strCodecFormat As String = Nothing
                    Dim _intBitRateArray As ArrayList = New ArrayList
                    Dim _intFormatBitRate As Integer
                    Dim _intFormatChannels As Integer
                    Dim _intFormatSamplingRate As Integer
                    Dim _intFormatResolution As Integer

                    ' Scans every format of the chosen codec, collecting each distinct bitrate
                    ' among formats that match channels and sampling rate, and stops at the first
                    ' matching format whose bitrate is close enough.
                    For _intAudioFormatIndex As Integer = 0 To _wmeProfile.AudioFormatCount(_intAudioCodecIndex) - 1
                        ' The return value is the format's bitrate in bits per second.
                        ' It is compared with the requested bitrate below and divided by 1000 for
                        ' the kbps error message.
                        _intFormatBitRate = _wmeProfile.EnumAudioFormat(_intAudioCodecIndex, _intAudioFormatIndex, _
                                                                           _strCodecFormat, _intFormatSamplingRate, _intFormatChannels, _intFormatResolution)
                        ' The distinct bitrates gathered here are what the error message lists, so
                        ' only formats with matching channels and sampling rate appear there.
                        If intInputAudioChannels = _intFormatChannels AndAlso _intProfileAudioSamplingRate = _intFormatSamplingRate Then
                            If Not _intBitRateArray.Contains(_intFormatBitRate) Then
                                _intBitRateArray.Add(_intFormatBitRate)
                            End If
                            ' Accepts a format within 10 percent either way, then snaps to its
                            ' exact values. Example: requesting 130000 against a 128000 format
                            ' gives a ratio of about 1.016, inside 0.9 to 1.1, so the bitrate
                            ' becomes 128000 and the resolution becomes the format's.
                            If _intProfileAudioBitRate / _intFormatBitRate < 1.1 And _intProfileAudioBitRate / _intFormatBitRate > 0.9 Then
                                _boolBitRateValid = True
                                _intProfileAudioResolution = _intFormatResolution
                                _intProfileAudioBitRate = _intFormatBitRate
                            End If
                        End If
                        If _boolBitRateValid Then
                            subSupport_LogDebugInfo("[INFO] " & strAction & ": Valid Audio Format Found: " & _strCodecFormat, False)
                            Exit For
                        End If
                    Next _intAudioFormatIndex
                    ' With no close match the collected bitrates are turned into a message and
                    ' thrown; the Catch below logs it and BuildProfile returns Nothing.
                    If Not _boolBitRateValid Then
                        For _intBitRateIndex As Integer = 0 To _intBitRateArray.Count - 1
                            ' Converts bits per second to rounded kilobits, so 64000, 96000 and
                            ' 128000 become 64, 96 and 128, which Join then renders as "64kbps,
                            ' 96kbps, 128kbps".
                            _intBitRateArray(_intBitRateIndex) = Math.Round(_intBitRateArray(_intBitRateIndex) / 1000)
                        Next
                        Throw New Exception("Windows Media does not support the audio format with the selected Bitrate. " & _
                                            "Valid Bitrates are: " & vbNewLine & Join(_intBitRateArray.ToArray, "kbps, ") & "kbps")
                    End If
                End If

                ' In unconstrained mode the fourth SetAudioConfig argument carries the compression
                ' quality instead of a bitrate; the other modes pass the possibly snapped bitrate
                ' and resolution.
                Select Case _wmeProfileAudioBitRateMode
                    Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE,
                         WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                        _wmeAudience.SetAudioConfig(0, CShort(_intProfileAudioChannels), _intProfileAudioSamplingRate, _
                                                    _intProfileAudioBitRate, CShort(_intProfileAudioResolution))
                    Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                        _wmeAudience.SetAudioConfig(0, CShort(_intProfileAudioChannels), _intProfileAudioSamplingRate, _
                                                    _intProfileAudioCompressionQuality, CShort(_intProfileAudioResolution))
                End Select
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strAction & ": " & ex.Message, True)
            BuildProfile = Nothing
            Exit Function
        End Try

        'VALIDATE PROFILE
        strAction = "class_Encoder/BuildProfile/ValidateProfile"
        subSupport_LogDebugInfo("[INFO] " & strAction & ": Action Called", False)
        Try
            ' Validation throws on an inconsistent profile; catching it here keeps a bad profile
            ' from reaching EncoderStart through a non-Nothing return.
            _wmeProfile.Validate()
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strAction & ": " & ex.Message, True)
            BuildProfile = Nothing
            Exit Function
        End Try
        ' Returns the field itself, so the caller's reference and the profile used by EncoderStart
        ' are the same object.
        Return _wmeProfile
    End Function

    ''' <summary>
    ''' Runs the full encode setup in fixed stages, each guarded by its own Try. A fatal stage logs,
    ''' sets _boolErrorOccur and exits, leaving later stages undone; the content analysis, postview
    ''' and timer stages only log. The order matters: sources must exist before the profile,
    ''' postview, cropping and passes are applied, and PrepareToEncode must precede Start.
    ''' </summary>
    Private Sub EncoderStart()
        ' A fresh encoder per run avoids reusing source groups and files from a previous encode;
        ' the WithEvents field rebinds the state handler to it.
        _wmeEncoder = New WMEncoderLib.WMEncoder
        Dim strActionString As String
        Dim _intProfileContentType As Integer

        strActionString = "class_Encoder/EncoderStart"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)
        ' Reset here so ErrorOccured reports only this run.
        _boolErrorOccur = False

        'Wipe the profile
        strActionString = "class_Encoder/EncoderStart/ResetProfile"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' Reset returns the new encoder to its default configuration before any source group
            ' is added.
            _wmeEncoder.Reset()
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Load the encoding profile
        strActionString = "class_Encoder/EncoderStart/LoadProfile"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        _intProfileContentType = Nothing
        Try
            ' The content type set by BuildProfile decides which sources are created and, later,
            ' how cropping and passes are configured.
            _intProfileContentType = _wmeProfile.ContentType
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Create a single new source group
        strActionString = "class_Encoder/EncoderStart/InitSourceGroup"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Dim wmeSourceGroupCollection As WMEncoderLib.IWMEncSourceGroupCollection = _wmeEncoder.SourceGroupCollection
        Dim _wmeGroup As WMEncoderLib.IWMEncSourceGroup
        Try
            ' Exactly one source group is added, which is why the content analyser can later take
            ' item 0 of the collection.
            _wmeGroup = wmeSourceGroupCollection.Add(_strProfileName)
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Add audio and/or video sources
        strActionString = "class_Encoder/EncoderStart/InitAudioVideoSource"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Dim _wmeAudioSource As WMEncoderLib.IWMEncSource = Nothing
        Dim _wmeVideoSource As WMEncoderLib.IWMEncVideoSource2 = Nothing
        Try
            ' Each content type adds only the sources it needs, so _wmeAudioSource or
            ' _wmeVideoSource stays Nothing for a missing stream; an unknown type throws and ends
            ' setup.
            Select Case _intProfileContentType
                Case WMENC_CONTENT_ONE_AUDIO
                    _wmeAudioSource = _wmeGroup.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO)
                    _wmeAudioSource.SetInput(_strProfileAudioStreamSource, "", "")
                Case WMENC_CONTENT_ONE_VIDEO
                    _wmeVideoSource = _wmeGroup.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO)
                    _wmeVideoSource.SetInput(_strProfileVideoStreamSource, "", "")
                Case WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    _wmeAudioSource = _wmeGroup.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO)
                    _wmeAudioSource.SetInput(_strProfileAudioStreamSource, "", "")
                    _wmeVideoSource = _wmeGroup.AddSource(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO)
                    _wmeVideoSource.SetInput(_strProfileVideoStreamSource, "", "")
                Case Else
                    Throw New Exception("Invalid Profile Type! _intProContentType Returned: " & _intProfileContentType.ToString)
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Add postview stream
        strActionString = "class_Encoder/EncoderStart/InitPostView"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Dim _wmePostViewCollection As WMEncoderLib.IWMEncDataViewCollection
        Try
            ' Postview needs a video source, so audio-only encodes keep the previous
            ' _lngPostviewStream value.
            If _wmeVideoSource IsNot Nothing Then
                _wmePostViewCollection = _wmeVideoSource.PostviewCollection
                _lngPostviewStream = _wmePostViewCollection.Add(_wmePostView)
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Add the new source to the new source group, set the active group, and mark
        'the new source group as active.
        strActionString = "class_Encoder/EncoderStart/InitSourceGroupCollection"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' Assigning the profile attaches BuildProfile's audience and codec settings to the
            ' group; making the group active selects it for encoding.
            _wmeGroup.Profile = _wmeProfile
            wmeSourceGroupCollection.Active() = _wmeGroup
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Assign title, author, and a copyright line to the output file.
        strActionString = "class_Encoder/EncoderStart/ConfigureFileAttributes"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Dim _wmeDisplayInfo As WMEncoderLib.IWMEncDisplayInfo = _wmeEncoder.DisplayInfo
        Try
            ' Each metadata field is written only when set, leaving the encoder's defaults for the
            ' rest.
            If Not _strProfileInfoTitle = "" Then
                _wmeDisplayInfo.Title = _strProfileInfoTitle
            End If
            If Not _strProfileInfoDescription = "" Then
                _wmeDisplayInfo.Description = _strProfileInfoDescription
            End If
            If Not _strProfileInfoAuthor = "" Then
                _wmeDisplayInfo.Author = _strProfileInfoAuthor
            End If
            If Not _strProfileInfoCopyright = "" Then
                _wmeDisplayInfo.Copyright = _strProfileInfoCopyright
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Configure Video Cropping
        strActionString = "class_Encoder/EncoderStart/ConfigureCropping"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' Margins go to the video source only for content types that include video and only
            ' when cropping is enabled.
            Select Case _intProfileContentType
                Case WMENC_CONTENT_ONE_VIDEO, WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    If _boolProfileVideoCropping Then '' We Have Cropping To Do
                        _wmeVideoSource.CroppingBottomMargin = _intProfileVideoCropBottom
                        _wmeVideoSource.CroppingTopMargin = _intProfileVideoCropTop
                        _wmeVideoSource.CroppingLeftMargin = _intProfileVideoCropLeft
                        _wmeVideoSource.CroppingRightMargin = _intProfileVideoCropRight
                    End If
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Analyse content for video optimisation
        strActionString = "class_Encoder/EncoderStart/ConfigureVideoOptimisation"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' Analysis failures are logged as non-errors and do not set _boolErrorOccur, so
            ' encoding proceeds without an optimisation setting; this includes audio-only content,
            ' where _wmeVideoSource is Nothing at the assignment below.
            Dim _wmeContentAnalyser As WMEncoderLib.IWMEncContentAnalyzer = _wmeEncoder.ContentAnalyzer

            '' Configure OGS Anlysis
            _wmeContentAnalyser.SourceGroup = wmeSourceGroupCollection.Item(0)
            Dim _wmeOptimisationType As WMEncoderLib.WMENC_VIDEO_OPTIMIZATION
            subSupport_LogDebugInfo("[INFO] " & strActionString & ": Analysing video content...", False)
            ' The analyser runs on the calling thread's clock: Sleep blocks this thread for one
            ' second while analysis gathers data.
            _wmeContentAnalyser.Start()
            System.Threading.Thread.Sleep(1000) '' Analyse for 1 Second
            ' The suggested optimisation is read from the analyser's video property at index 0 and
            ' cast to the optimisation enum.
            _wmeOptimisationType = CType(_wmeContentAnalyser.Property(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO, 0, "Optimization"), WMEncoderLib.WMENC_VIDEO_OPTIMIZATION)
            ' Stopped before the video source is used, which audio-only content lacks.
            _wmeContentAnalyser.Stop()
            _wmeVideoSource.Optimization = _wmeOptimisationType
            subSupport_LogDebugInfo("[INFO] " & strActionString & ": Best Optimisation: " & _wmeOptimisationType.ToString, False)
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, False)
        End Try

        'Configure Pass mode for audio and video sources
        strActionString = "class_Encoder/EncoderStart/ConfigureAudioVideoPasses"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' PreProcessPass 1 turns on a first preprocessing pass and 0 leaves single-pass
            ' encoding; _intPassNumber records which so status and progress reporting know the
            ' first pass is running.
            Select Case _intProfileContentType
                Case WMENC_CONTENT_ONE_AUDIO
                    If Not _boolProfileVideoTwoPass Then
                        _wmeAudioSource.PreProcessPass = 0
                        _intPassNumber = 0
                    Else
                        _wmeAudioSource.PreProcessPass = 1
                        _intPassNumber = 1
                    End If
                Case WMENC_CONTENT_ONE_VIDEO
                    If Not _boolProfileVideoTwoPass Then
                        _wmeVideoSource.PreProcessPass = 0
                        _intPassNumber = 0
                    Else
                        _wmeVideoSource.PreProcessPass = 1
                        _intPassNumber = 1
                    End If
                Case WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO
                    ' With two-pass requested and both streams present, each source gets a
                    ' preprocessing pass unless its bitrate mode is unconstrained; for example,
                    ' unconstrained audio with bitrate-based video gives audio 0, video 1 and a
                    ' pass number of 1.
                    If Not _boolProfileVideoTwoPass Then
                        _wmeAudioSource.PreProcessPass = 0
                        _wmeVideoSource.PreProcessPass = 0
                        _intPassNumber = 0
                    Else
                        'DECIDE BEST PASSES FOR YOURSELF
                        Select Case _wmeProfileAudioBitRateMode
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                                _wmeAudioSource.PreProcessPass = 1
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                                _wmeAudioSource.PreProcessPass = 1
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                                _wmeAudioSource.PreProcessPass = 0
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                                _wmeAudioSource.PreProcessPass = 1
                        End Select
                        Select Case _wmeProfileVideoBitRateMode
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
                                _wmeVideoSource.PreProcessPass = 1
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_PEAK
                                _wmeVideoSource.PreProcessPass = 1
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_UNCONSTRAINED
                                _wmeVideoSource.PreProcessPass = 0
                            Case WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_BITRATE_BASED
                                _wmeVideoSource.PreProcessPass = 1
                        End Select
                        ' Pass 1 is the pre-processing pass, so there is none when neither source has one.
                        _intPassNumber = _wmeAudioSource.PreProcessPass Or _wmeVideoSource.PreProcessPass
                    End If
                Case Else
                    Throw New Exception("Unsupported Profile Type")
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Configure Output Files
        strActionString = "class_Encoder/EncoderStart/ConfigureOutputFile"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        ' The output path comes from ProfileVideoDestination for every content type, audio-only
        ' included.
        Dim _wmeWriter As WMEncoderLib.IWMEncFile2 = _wmeEncoder.File
        Try
            _wmeWriter.LocalFileName = _strProfileVideoDestination
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'Configure Encoder Object
        strActionString = "class_Encoder/EncoderStart/EncoderPrepare"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Dim _intWMEDuration As Integer = 0
        Dim _intSelectedDuration As Integer = 0
        Try
            ' PrepareToEncode(True) prepares the encoder before Start; skipped when an earlier
            ' stage has already flagged an error.
            If Not _boolErrorOccur Then
                _wmeEncoder.RemoteAdmin = False
                _wmeEncoder.PrepareToEncode(True)
            End If
        Catch ex As AccessViolationException
            ' An interop access violation whose message contains "protected" is logged with a
            ' codec configuration explanation; any other access violation is logged as is, and
            ' both end setup.
            If ex.Source = "Interop.WMEncoderLib" And ex.Message.Contains("protected") Then
                Dim _strErrorMessage As String = "A Codec configuration error occurred. We don't know the exact cause of this problem but it generally indicates that your codecs are not configured correctly."
                subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & _strErrorMessage & vbNewLine & vbNewLine & ex.Message, True)
            Else
                subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            End If
            _boolErrorOccur = True
            Exit Sub
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try
        'STORE WME DURATION
        Try
            ' The encoder's duration is divided by 1000 before comparing with VideoDuration.
            ' Without a video source this throws; the warning is logged and the value stays 0.
            _intWMEDuration = CInt(_wmeVideoSource.Duration / 1000)
        Catch ex As Exception
            subSupport_LogDebugInfo("[WARNING] " & strActionString & ": " & ex.Message, False)
        End Try
        'DETERMINE SOURCE VIDEO LENGTH
        If _intWMEDuration = 0 Or _intWMEDuration < _intVideoDuration Then
            'USE MEDIAINFO DETECTED DURATION
            _intSelectedDuration = _intVideoDuration
            subSupport_LogDebugInfo("[INFO] " & strActionString & ": Using MediaInfo Duration Value for % Validation: " & _intSelectedDuration, False)
        Else
            'USE WME DETECTED DURATION
            _intSelectedDuration = _intWMEDuration
            subSupport_LogDebugInfo("[INFO] " & strActionString & ": Using WME Duration Value for % Validation: " & _intSelectedDuration, False)
        End If
        ' The duration chosen above is the larger of the two, and VideoDuration whenever the
        ' encoder reports 0. Example: encoder 0 and VideoDuration 310 gives 310; encoder 300 and
        ' 310 gives 310; encoder 320 and 310 gives 320.
        _intSourceDuration = _intSelectedDuration

        'Activate Encoder
        strActionString = "class_Encoder/EncoderStart/EncoderStart"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            If Not _boolErrorOccur Then
                ' The start time is taken only after Start succeeds, so the time-remaining
                ' estimate excludes setup time.
                _wmeEncoder.Start()
                _dtmTimeStart = Now
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            _boolErrorOccur = True
            Exit Sub
        End Try

        'START POSTVIEW
        strActionString = "class_Encoder/EncoderStart/DisplayPostView"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' The postview is bound to the preview panel's window handle and started only when
            ' that form is visible and no error occurred; any failure here hides the form but does
            ' not stop the encode.
            _wmePostView.SetViewProperties(CInt(_lngPostviewStream), _
                                        form_PostView.panel_Preview.Handle.ToInt32)
            If form_PostView.Visible = True And Not _boolErrorOccur Then
                _wmePostView.StartView(CInt(_lngPostviewStream))
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
            form_PostView.Hide()
        End Try

        'start timer
        strActionString = "class_Encoder/EncoderStart/EncoderTimer"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Action Called", False)
        Try
            ' The progress timer is enabled only for a successful start and disabled again when
            ' the stopped state arrives in EncoderStateChange.
            If Not _boolErrorOccur Then
                form_Encode360.timerPercentComplete.Enabled = True
            End If
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the current encoder to stop; the stopped state event then restores the form. A failing
    ''' Stop is only logged.
    ''' </summary>
    Private Sub EncoderStop()
        'Stop all encoding
        Dim strActionString As String
        strActionString = "class_Encoder/EncoderStop"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)

        Try
            _wmeEncoder.Stop()
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try
    End Sub

    'UI UPDATE METHODS
    Private Function GetPercentComplete() As Integer
        ' Returns 0 unless the encoder is running; otherwise computes progress from the archive
        ' file duration against _intSourceDuration and caches it for GetTimeRemaining.
        Dim strActionString As String
        Dim _intCompletedDuration As Integer

        strActionString = "class_Encoder/GetPercentComplete"

        ' Cleared on every call so a stopped or failed query never reports a stale percentage.
        _intPercentComplete = 0
        If _wmeEncoder.RunState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING Then
            Dim _wmeStatistics As WMEncoderLib.IWMEncStatistics = _wmeEncoder.Statistics
            Dim _wmeFileStatistics As WMEncoderLib.IWMEncFileArchiveStats = _wmeStatistics.FileArchiveStats
            Try
                ' The file duration is scaled by 10 into the same unit as _intSourceDuration; for
                ' example a file duration of 6 gives 60.
                _intCompletedDuration = Convert.ToInt32(_wmeFileStatistics.FileDuration * 10)
                ' With 60 done of a 120 source this yields 50. A zero source duration makes the
                ' conversion fail; the Catch logs a warning and 0 is returned.
                _intPercentComplete = CInt((_intCompletedDuration / _intSourceDuration) * 100)
            Catch ex As Exception
                subSupport_LogDebugInfo("[WARNING] " & strActionString & ": " & ex.Message, True)
            Finally
                _wmeFileStatistics = Nothing
                _wmeStatistics = Nothing
            End Try
        End If
        Return _intPercentComplete
    End Function
    ''' <summary>
    ''' Projects total time from the average seconds per percent so far and returns the remaining
    ''' minutes rounded to two places; it relies on the percentage cached by the last
    ''' GetPercentComplete call.
    ''' </summary>
    Private Function GetTimeRemaining() As Double
        If Not _intPercentComplete = 0 Then
            Dim _timTimeElapsed As TimeSpan = Now - _dtmTimeStart
            Dim _dblSecondsPassed As Double = _timTimeElapsed.TotalSeconds
            ' Example: 120 seconds elapsed at 25 percent gives 4.8 seconds per percent, 480
            ' seconds for 100 percent, and (480 - 120) / 60 = 6 minutes.
            Dim _dblSecondsPerPercent As Double = _dblSecondsPassed / _intPercentComplete
            Dim _dblSecondsPerHundredPercent As Double = _dblSecondsPerPercent * 100
            Return Math.Round(((_dblSecondsPerHundredPercent - _dblSecondsPassed) / 60), 2)
        Else
            Return 0.0
        End If
    End Function
    ''' <summary>
    ''' Progress is meaningful only once a duration exists and the first of two passes is not
    ''' running, since the file is not being written in that pass.
    ''' </summary>
    Private Function GetStatusAvailable() As Boolean
        Dim strActionString As String
        strActionString = "class_Encoder/GetStatusAvailable"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)
        ' Not binds looser than the comparisons, so this reads as pass number not 1 and duration
        ' not 0; pass 0 or 2 with a known duration gives True.
        If Not _intPassNumber = 1 And Not _intSourceDuration = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    'WME EVENTS
    Private Sub EncoderStateChange(ByVal _wmeEncoderState As WMEncoderLib.WMENC_ENCODER_STATE) Handles _wmeEncoder.OnStateChange
        ' Translates each encoder state into status text, advances the pass counter at the end of
        ' preprocessing, restores the form when encoding stops, and sets the start button caption
        ' to match.
        Dim strActionString As String
        strActionString = "class_Encoder/EncoderStateChange"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised: " & _
                                _wmeEncoderState.ToString & ": " & _wmeEncoder.ErrorState, False)


        Try
            'GET THE ENCODER STATE
            If _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STARTING Then
                _strEncoderState = "Encoding Starting"
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_RUNNING Then
                ' The running text for two-pass encodes depends on _intPassNumber, which the
                ' end-of-preprocess event moves from 1 to 2.
                If _boolProfileVideoTwoPass Then
                    If _intPassNumber = 1 Then
                        _strEncoderState = "Encoder Running Pass 1 of 2..."
                    Else
                        _strEncoderState = "Encoder Running Pass 2 of 2..."
                    End If
                Else
                    _strEncoderState = "Encoder Running..."
                End If
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_END_PREPROCESS Then
                _strEncoderState = "Encoder End Preprocess"
                ' This event is the only place the pass counter reaches 2, which also lets
                ' GetStatusAvailable return True for the second pass.
                _intPassNumber = 2
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_PAUSING Then
                _strEncoderState = "Encoder Pausing..."
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_PAUSED Then
                _strEncoderState = "Encoder Paused"
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPING Then
                _strEncoderState = "Encoder Stopping..."
            ElseIf _wmeEncoderState = WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED Then
                _strEncoderState = "Encoding Finished"
                ' On stop the progress timer and bar are turned off, the window and tray titles
                ' reset, and registry cleanup runs before the batch flag is set.
                form_Encode360.timerPercentComplete.Enabled = False
                form_Encode360.progressBar.Visible = False
                form_Encode360.Text = strAppTitle
                form_Encode360.notifyIcon.Text = strAppTitle
                form_Encode360.subEncode_RegistryCleanup()
                boolStartNext = True 'SET FLAG TO TRY AND KICK OFF NEXT FROM BATCH QUEUE
            End If

            'UPDATE STATUS
            subSupport_UpdateStatus(_strEncoderState)
            subSupport_LogDebugInfo("[INFO] " & strActionString & ": strRunState: " & _strEncoderState, False)

            'UPDATE BUTTON TEXTS
            Select Case _wmeEncoderState
                ' Paused and stopped states offer starting again; every other state shows Stop on
                ' the same button.
                Case WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_PAUSED,
                     WMEncoderLib.WMENC_ENCODER_STATE.WMENC_ENCODER_STOPPED
                    form_Encode360.button_Start.Text = "&Encode"
                Case Else
                    form_Encode360.button_Start.Text = "&Stop"
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try
    End Sub

    'UTILITY METHODS
    Private Function GetAudioCodecIndex(ByVal strAudioCodec As String) As Integer
        ' Maps a codec name to its FourCC, defaulting to the standard codec for unknown names,
        ' then asks the shared profile for that codec's index.
        Dim strActionString As String
        strActionString = "class_Encoder/GetAudioCodecIndex"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)
        Dim _intCodecFourCC As Integer = 0

        Try
            Select Case strAudioCodec
                Case _WMASTD
                    _intCodecFourCC = _WMASTD_FOURCC
                Case _WMAPRO
                    _intCodecFourCC = _WMAPRO_FOURCC
                Case _WMALSL
                    _intCodecFourCC = _WMALSL_FOURCC
                Case _WMSPEECH
                    _intCodecFourCC = _WMSPEECH_FOURCC
                Case _PCM
                    _intCodecFourCC = _PCM_FOURCC
                Case Else
                    _intCodecFourCC = _WMASTD_FOURCC
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try

        ' The index comes from the shared profile, so the codec must be known to the installed
        ' encoder for a valid index.
        Return _wmeProfile.GetCodecIndexFromFourCC(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_AUDIO, _intCodecFourCC)
    End Function

    Private Function GetVideoCodecIndex(ByVal strVideoCodec As String) As Integer
        Dim strActionString As String
        strActionString = "class_Encoder/GetVideoCodecIndex"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)
        ' Nothing assigned to an Integer is 0.
        Dim _intCodecFourCC As Integer = Nothing

        Try
            Select Case strVideoCodec
                Case _WMV7
                    _intCodecFourCC = _WMV7_FOURCC
                Case _WMV8
                    _intCodecFourCC = _WMV8_FOURCC
                Case _WMV9
                    _intCodecFourCC = _WMV9_FOURCC
                Case _WVC1
                    _intCodecFourCC = _WVC1_FOURCC
                Case _WMS9
                    _intCodecFourCC = _WMS9_FOURCC
                Case _MP41
                    _intCodecFourCC = _MP41_FOURCC
                Case _UNCOMP
                    _intCodecFourCC = _UNCOMP_FOURCC
                Case Else
                    ' Unknown or Nothing names fall back to WMV9 rather than raising an error.
                    _intCodecFourCC = _WMV9_FOURCC
            End Select
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try

        ' The returned profile index is what BuildProfile stores in the audience's VideoCodec.
        Return _wmeProfile.GetCodecIndexFromFourCC(WMEncoderLib.WMENC_SOURCE_TYPE.WMENC_VIDEO, _intCodecFourCC)
    End Function

    'POST VIEWING
    Public Sub PostViewStart()
        ' Restarts the view on the stored postview stream; errors, such as no view having been
        ' added, are logged only.
        Dim strActionString As String
        strActionString = "class_Encoder/PostViewStart"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)
        Try
            _wmePostView.StartView(CInt(_lngPostviewStream))
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stops every view on the shared postview object; errors are logged only.
    ''' </summary>
    Public Sub PostViewStop()
        Dim strActionString As String
        strActionString = "class_Encoder/PostViewStop"
        subSupport_LogDebugInfo("[INFO] " & strActionString & ": Event Raised", False)

        Try
            _wmePostView.StopAllViews()
        Catch ex As Exception
            subSupport_LogDebugInfo("[ERROR] " & strActionString & ": " & ex.Message, True)
        End Try
    End Sub

    'STATE METHODS
    Public Sub SpinUp()
        ' The in-progress flag is set before EncoderStart runs, whether or not setup later
        ' succeeds.
        _boolEncodeInProgress = True
        EncoderStart()
    End Sub

    Public Sub SpinDown()
        ' Only requests a stop; cleanup of the form happens when the stopped state event arrives.
        EncoderStop()
    End Sub

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Guards Dispose so the encoder is stopped and reset at most once.
    ''' </summary>
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Managed disposal stops and resets the current encoder; when called with disposing False
        ' nothing is released but the instance is still marked disposed.
        If Not Me.disposedValue Then
            If disposing Then
                _wmeEncoder.Stop()
                _wmeEncoder.Reset()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' No finalizer is declared in this class, so SuppressFinalize only affects finalizers of
        ' derived classes.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
