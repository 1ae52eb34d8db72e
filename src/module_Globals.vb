Option Explicit On
Option Strict On
Imports System.Windows.Forms

''' <summary>
''' Every field here is a single process-wide value read and written by the forms and the encoder.
''' </summary>
Module module_Globals

#Region "Application Version"

    ''' <summary>
    ''' Used as the title of the log pop-ups, the main form caption and the tray icon text.
    ''' </summary>
    Public Const strAppTitle As String = "Encode360"
    Public Const strAppVersion As String = "2.03"

#End Region

#Region "Locale decimal separator"

    ''' <summary>
    ''' CStr follows the current culture, so the second character of 1.1 is its decimal separator.
    ''' For example, en-US gives "." and de-DE gives ",".
    ''' </summary>
    Public strLocaleDecimal As String = Mid(CStr(1.1), 2, 1)
    ''' <summary>
    ''' Asc codes: "Z" is 90, "." is 46 and "," is 44, so 90 - 46 gives "," and 90 - 44 gives ".".
    ''' Only these two separators swap into each other this way.
    ''' </summary>
    Public strLocaleComma As String = CStr(Chr(Asc("Z") - Asc(strLocaleDecimal)))

#End Region

#Region "Download URLs"

    Public Const strWMEDownloadURL As String = "http://www.microsoft.com/downloads/info.aspx?na=90&p=&SrcDisplayLang=en&SrcCategoryId=&SrcFamilyId=5691ba02-e496-465a-bba9-b2f1182cdf24&u=http%3a%2f%2fdownload.microsoft.com%2fdownload%2f8%2f1%2ff%2f81f9402f-efdd-439d-b2a4-089563199d47%2fWMEncoder.exe"
    Public Const strFFDShowDownloadURL As String = "http://www.codecs.com/FFDShow_download.htm"
    Public Const strPayPalURL As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donations%40mail%2eexample&item_name=Encode360&no_shipping=2&no_note=1&tax=0&currency_code=EUR&lc=IE&bn=PP%2dDonationsBF&charset=UTF%2d8"

#End Region

#Region "Debug Information"

    ''' <summary>
    ''' When False, log lines containing "Event Raised" are dropped, while other lines are always
    ''' written.
    ''' </summary>
    Public boolDebugVerbose As Boolean = False
    Public Const LOG_INFO As String = "[INFO]"
    Public Const LOG_WARNING As String = "[WARNING]"
    Public Const LOG_ERROR As String = "[ERROR]"

    ''' <summary>
    ''' Writes a time-stamped line to the debug form. If boolDisplay is True, it also shows a pop-up
    ''' whose icon comes from the first tag found in the message, checking INFO, then WARNING, then
    ''' ERROR. A message with none of these tags gets no pop-up.
    ''' </summary>
    Public Sub subSupport_LogDebugInfo(ByVal strDebugInfo As String, _
                                            ByVal boolDisplay As Boolean)
        'Format the debug information line for use
        Dim strDebugLine As String = "[" & CStr(DateTime.Now) & "] " & _
                                     strDebugInfo

        'Add the debug information to the debug form
        If strDebugLine.Contains("Event Raised") = True Then
            'Event entry - check if we're logging every event
            If boolDebugVerbose = True Then
                ' Any text containing "Event Raised" counts as an event entry, wherever it
                ' appears.
                form_DebugInfo.richTextBox_Logging.AppendText(strDebugLine & vbCrLf)
            End If
        Else
            'Non-event entry - add it
            form_DebugInfo.richTextBox_Logging.AppendText(strDebugLine & vbCrLf)
        End If

        'Display the debug information to the user if requested 
        ' (NB - alerts must not occur too often in loops)
        If boolDisplay = True Then
            'Info popups
            If strDebugInfo.Contains(LOG_INFO) = True Then
                ' The tag check is case-sensitive, so "[info]" shows no pop-up.
                MessageBox.Show(strDebugInfo, strAppTitle, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                'Warning popups
            ElseIf strDebugInfo.Contains(LOG_WARNING) = True Then
                MessageBox.Show(strDebugInfo, strAppTitle, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'Error popups
            ElseIf strDebugInfo.Contains(LOG_ERROR) = True Then
                MessageBox.Show(strDebugInfo, strAppTitle, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

#End Region

#Region "Save and load form defaults"

    ''' <summary>
    ''' Restores saved settings into the main and advanced forms. One Try covers every assignment,
    ''' so the first failure skips all later ones and shows an error pop-up. An index or value
    ''' outside a control's range is one such failure. Setting these properties can raise the
    ''' controls' change events.
    ''' </summary>
    Public Sub subSupport_LoadFormDefaults()
        'Initialise error catching variable
        Dim strDebugSource As String = "Support/LoadFormDefaults"

        'Log event
        subSupport_LogDebugInfo("[INFO] " & strDebugSource & ": Event Raised", False)

        Try
            'Set form text
            form_Encode360.Text = strAppTitle
            ' NotifyIcon.Text accepts at most 63 characters, so a longer title would throw here
            ' and skip every default below.
            form_Encode360.notifyIcon.Text = strAppTitle

            'Load main form defaults
            form_Encode360.comboBox_AutoScale.SelectedIndex = My.Settings.AutoScale
            ' The resolution is stored as a string, so a non-numeric value throws on CInt.
            form_Encode360.trackBar_Resolution.Value = CInt(My.Settings.OutputResolution)
            strOutputFolder = My.Settings.SaveOutputToFolder
            form_Encode360.checkBox_SaveTo.Checked = My.Settings.SaveOutputTo
            form_Encode360.checkBox_JoinVideos.Checked = My.Settings.JoinVideos
            form_Encode360.checkbox_Autoshutdown.Checked = My.Settings.AutoShutdown

            'load advanced form defaults
            form_Advanced.comboBox_VideoCodec.SelectedIndex = My.Settings.VideoCodec
            form_Advanced.comboBox_VideoMode.SelectedIndex = My.Settings.VideoMode
            ' A NumericUpDown throws when Value is outside its Minimum to Maximum range.
            form_Advanced.numericUpDown_QualityBasedVBRVideoQuality.Value = CDec(My.Settings.VideoQuality)
            form_Advanced.comboBox_QualityBasedVBRAudioQuality.SelectedIndex = My.Settings.AudioQuality
            form_Advanced.checkBox_Subtitles.Checked = My.Settings.Subtitles
            form_Advanced.comboBox_PreferredLanguage.SelectedIndex = My.Settings.PreferredLanguage
            form_Advanced.checkBox_Force2ChannelAudio.Checked = My.Settings.Force2ChannelAudio
            form_Advanced.checkBox_ForceQualVBRAudio.Checked = My.Settings.ForceQualVBRAudio
            form_Advanced.comboBox_BitRateAuto.SelectedIndex = My.Settings.BitRateAuto
            form_Advanced.radioButton_BitRateCustom.Checked = My.Settings.BitRateCustom
            form_Advanced.comboBox_AudioBitrate.SelectedIndex = My.Settings.AudioBitRate
            form_Advanced.numericUpDown_VideoBitrate.Value = CDec(My.Settings.VideoBitRate)
            form_Advanced.numericUpDown_MaxVideoBitrate.Value = CDec(My.Settings.MaxVideoBitRate)

        Catch ex As Exception
            'Log error
            subSupport_LogDebugInfo("[ERROR] " & strDebugSource & ": " & ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the forms' current values into My.Settings and persists them. Save runs only if every
    ''' assignment succeeds. After a failure, the earlier values stay changed in memory but are not
    ''' written.
    ''' </summary>
    Public Sub subSupport_SaveFormDefaults()
        'Initialise error catching variable
        Dim strDebugSource As String = "Support/SaveFormDefaults"

        'Log event
        subSupport_LogDebugInfo("[INFO] " & strDebugSource & ": Event Raised", False)

        Try
            'Save main form defaults
            My.Settings.AutoScale = form_Encode360.comboBox_AutoScale.SelectedIndex
            ' Stored as text and read back with CInt on load.
            My.Settings.OutputResolution = CStr(form_Encode360.trackBar_Resolution.Value)
            My.Settings.SaveOutputTo = form_Encode360.checkBox_SaveTo.Checked
            My.Settings.SaveOutputToFolder = strOutputFolder
            My.Settings.JoinVideos = form_Encode360.checkBox_JoinVideos.Checked
            My.Settings.AutoShutdown = form_Encode360.checkbox_Autoshutdown.Checked

            'Save advanced form defaults
            My.Settings.VideoCodec = form_Advanced.comboBox_VideoCodec.SelectedIndex
            My.Settings.VideoMode = form_Advanced.comboBox_VideoMode.SelectedIndex
            ' Convert.ToInt32 rounds halves to even, so 2.5 gives 2 and 3.5 gives 4.
            My.Settings.VideoQuality = Convert.ToInt32(form_Advanced.numericUpDown_QualityBasedVBRVideoQuality.Value)
            My.Settings.AudioQuality = form_Advanced.comboBox_QualityBasedVBRAudioQuality.SelectedIndex
            My.Settings.Subtitles = form_Advanced.checkBox_Subtitles.Checked
            My.Settings.PreferredLanguage = form_Advanced.comboBox_PreferredLanguage.SelectedIndex
            My.Settings.Force2ChannelAudio = form_Advanced.checkBox_Force2ChannelAudio.Checked
            My.Settings.ForceQualVBRAudio = form_Advanced.checkBox_ForceQualVBRAudio.Checked
            My.Settings.BitRateAuto = form_Advanced.comboBox_BitRateAuto.SelectedIndex
            My.Settings.BitRateCustom = form_Advanced.radioButton_BitRateCustom.Checked
            My.Settings.AudioBitRate = form_Advanced.comboBox_AudioBitrate.SelectedIndex
            My.Settings.VideoBitRate = Convert.ToInt32(form_Advanced.numericUpDown_VideoBitrate.Value)
            My.Settings.MaxVideoBitRate = Convert.ToInt32(form_Advanced.numericUpDown_MaxVideoBitrate.Value)

            'Save all
            My.Settings.Save()

        Catch ex As Exception
            'Log error
            subSupport_LogDebugInfo("[ERROR] " & strDebugSource & ": " & ex.Message, True)
        End Try
    End Sub

#End Region

#Region "Status Display"

    ''' <summary>
    ''' Application.DoEvents processes pending window messages so the label repaints during long
    ''' work on the UI thread. It can also run other queued handlers, such as button clicks, before
    ''' returning.
    ''' </summary>
    Public Sub subSupport_UpdateStatus(ByVal strText As String)
        'Show the status text on the main form
        If strText = Nothing Then
            form_Encode360.label_Status.Text = Nothing
        Else
            form_Encode360.label_Status.Text = strText
        End If

        'Let the form repaint
        Application.DoEvents()
    End Sub

#End Region

#Region "Variables"

#Region "Script Support - file types, sequences, strings"

    'Working out in which succession a transcode should be run ("1" and "255" are reserved)
    '(transcode in this order to preserve ascending correct input paths)
    'Also used to store sequential filename 
    Public arrSupportedFormats() As String = New String() {"AVI", "AVS", "DIVX", _
                                                            "DVR-MS", "FLV", _
                                                            "M2V", "MKV", "MOV", _
                                                            "MP4", "MPG", "MPEG", _
                                                            "M2T", "OGM", "TS", "VOB", _
                                                            "WMV", "XVID"}

    'Which formats are scripted
    Public arrScriptedFormats() As String = New String() {"AVS"}

#End Region

#Region "Encoder Support"

    'The encoder
    Public objEncoder As class_Encoder = New class_Encoder()

    'Preview stream
    Public lngPostviewStream As Long

    'Used to display the current encoding status as a portion of 100%
    Public strStatusPercentComplete As String = ""

    'Two pass encoding
    Public boolTwoPassEncoding As Boolean = False
    Public intPassNumber As Integer

#End Region

#Region "User Interface Support"

    'Used to ensure background tasks do not occur when the form is loading
    Public boolAutomaticMode As Boolean = False

    'Used to automatically disable controls if the chosen AutoScale resolution is 0
    Public boolAutoScale As Boolean = False

    'Two pass mode
    Public boolTwoPass As Boolean = False

    'Variable to control when VU data is returned
    Public intPercentComplete As Integer = 9999

    'Used to update the status bars
    Public boolStatusAvailable As Boolean = False

    'Used to abort encoding
    Public boolEncodingContinue As Boolean = True

#End Region

#End Region

#Region "Progress Indicators"

#Region "Transcode Progress Indicator"

    'Total input files
    Public intInputFileIndex As Integer = 0

    'Used as a flag to test when individual transcodes begin and end
    Public strInputFileName As String = Nothing

    'Outut filename for that input file
    Public strOutputFileName As String = Nothing

    'Used to work out when to close the form
    Public boolStartNext As Boolean = True

    'Used to control opening the source file collection
    'after a stop button press
    Public boolSourceGroupCollection As Boolean = False

    'Used to determine when to open the next encode
    'after a stop button press from the source group collection
    Public boolStopButtonPressed As Boolean = False

    'Used to know that this batch is complete
    Public boolBatchComplete As Boolean

#End Region

#End Region

#Region "wmv File Properties"

    Public intInputVideoStreamCount As Integer = 0
    Public intInputAudioStreamCount As Integer = 0
    Public intInputTextStreamCount As Integer = 0

    Public strInputVideoFormat As String = Nothing
    ''' <summary>
    ''' Nothing on a value type means its default, so these numeric fields start at 0 and an unset
    ''' value cannot be told apart from a real zero.
    ''' </summary>
    Public intInputVideoDuration As Integer = Nothing
    Public strInputVideoCodec As String = Nothing
    Public intInputVideoBitrate As Integer = Nothing
    Public intInputVideoHeight As Integer = Nothing
    Public intInputVideoWidth As Integer = Nothing
    Public dblInputVideoAspectRatio As Double = Nothing
    Public intInputVideoAspectRatioX As Integer = Nothing
    Public intInputVideoAspectRatioY As Integer = Nothing
    Public dblInputVideoFrameRate As Double = Nothing
    Public strInputAudioCodec As String = Nothing
    Public intInputAudioBitrate As Integer = Nothing
    Public intInputAudioChannels As Integer = Nothing
    Public lngInputAudioSamplingRate As Long = Nothing
    Public intInputAudioResolution As Integer = Nothing

#End Region

#Region "Output File Settings"

    'Non-square pixel handling
    Public boolNonSquarePixelMode As Boolean = False
    Public intInputPixelAspectRatioX As Integer = 0
    Public intInputPixelAspectRatioY As Integer = 0

    'TV dimensions
    Public intTVWidth As Integer = 0
    Public intTVHeight As Integer = 0

    'Output double resolution fraction
    Public dblResolutionFraction As Double = 0

    'Bit rate modes
    Public wmeVideoBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE
    Public wmeAudioBitRateMode As WMEncoderLib.WMENC_PROFILE_VBR_MODE = WMEncoderLib.WMENC_PROFILE_VBR_MODE.WMENC_PVM_NONE

    'Output dimensions
    Public intOutputVideoWidth As Integer = 0
    Public intOutputVideoHeight As Integer = 0

    'Output folder
    Public strOutputFolder As String = Nothing

    'Check if we are working with a scripted file
    Public boolScriptedFormat As Boolean = False

    'Scripts require manual setting of filename paths
    Public strInputFileNameOverride As String = Nothing
    Public strOutputFileNameOverride As String = Nothing

#End Region

#Region "Conversion and Stream Constants"

    Public Const WMENC_CONTENT_ONE_AUDIO As Integer = 1
    Public Const WMENC_CONTENT_ONE_VIDEO As Integer = 16
    ''' <summary>
    ''' These are bit flags: 17 is 1 + 16, one audio stream plus one video stream.
    ''' </summary>
    Public Const WMENC_CONTENT_ONE_AUDIO_ONE_VIDEO As Integer = 17

#End Region

#Region "FFDShow Preservation Keys"

    Public strFFDShowMP3PreserveKey As String
    Public strFFDShowIsSubtitlesPreserveKey As String
    Public strFFDShowSubAutoFlnmPreserveKey As String
    Public strFFDShowSubFlnmPreserveKey As String
    Public strFFDShowSubExtPreserveKey As String
    Public strAC3FilterOutputMaskPreserveKey As String

    Public strHaaliAudioLanguagesPreserveKey As String
#End Region

End Module
