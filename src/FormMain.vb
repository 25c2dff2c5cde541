' A Windows Forms main window that holds its saved settings as numbered option constants with
' matching public fields, alongside the audio objects it uses. Three recording paths each pair an
' NAudio capture source with a writer stream: one from a WaveInEvent, one from a WaveIn and one
' from a WASAPI loopback capture. Each capture event writes its block to that path's writer. When
' the first two stop, they flush their writer and then call the shared PlFinishRecording; the
' loopback path only flushes.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports NAudio.CoreAudioApi
Imports NAudio.Wave

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Public Const ONLINE_MANUAL_URL As String = "http://www.manual-site.example/application/windows/win_orgsoft/manual/ton2oscillator/1200/ton2oscillator.html"
    Public Const DITDAHCHAT_URL As String = "https://ditdah.jp/ditdah-chat/"
    ''' <summary>
    ''' The value begins with a backslash, so it must be appended to a folder string. Passing it to
    ''' Path.Combine would treat it as rooted and drop the folder.
    ''' </summary>
    Public Const StrSaveMainOptionsPath As String = "\settings.ini"
#Region "かなり重要な説明"
    '
    '   NAudio-2.2.1っていうナゲットライブラリを用いてます
    '   https://github.com/naudio/NAudio#about-naudio
    '
#End Region
#Region "オプションについて"
    ''' <summary>
    ''' Option indices run from 1 to 38 with no gaps, so this value is both the count and the
    ''' highest index. A new option needs its own constant, and this value must be raised to match.
    ''' </summary>
    Public Const OPTIONS_MAX As Integer = 38

    Public Const OPTION_SOUND_OUTPUT As Integer = 1
    Public Const OPTION_SOUND_INPUT As Integer = 2
    Public Const OPTION_SOUND_MONITOR_ON As Integer = 3
    Public Const OPTION_SOUND_OUTPUT_MONITOR As Integer = 4
    Public Const OPTION_COM_PORT As Integer = 5
    Public Const OPTION_CTS_OR_DSR As Integer = 6
    Public Const OPTION_KEYING_TYPE As Integer = 7
    Public Const OPTION_SOUND_LOOPBACK As Integer = 8
    Public Const OPTION_SOUND_LOOPBACK_ST_OR_MONO As Integer = 9
    ''' <summary>
    ''' The main tone takes three indices: type, frequency and gain. Each numbered set after it
    ''' takes four in a row: name, type, frequency and gain. Set N's name sits at 13 + 4*(N-1), so
    ''' set 3's name is 21 and its gain is 24.
    ''' </summary>
    Public Const OPTION_TONE_SETMAIN_TYPE As Integer = 10
    Public Const OPTION_TONE_SETMAIN_FREEQUENCY As Integer = 11
    Public Const OPTION_TONE_SETMAIN_GAIN As Integer = 12
    Public Const OPTION_TONE_SET1_NAME As Integer = 13
    Public Const OPTION_TONE_SET1_TYPE As Integer = 14
    Public Const OPTION_TONE_SET1_FREEQUENCY As Integer = 15
    Public Const OPTION_TONE_SET1_GAIN As Integer = 16
    Public Const OPTION_TONE_SET2_NAME As Integer = 17
    Public Const OPTION_TONE_SET2_TYPE As Integer = 18
    Public Const OPTION_TONE_SET2_FREEQUENCY As Integer = 19
    Public Const OPTION_TONE_SET2_GAIN As Integer = 20
    Public Const OPTION_TONE_SET3_NAME As Integer = 21
    Public Const OPTION_TONE_SET3_TYPE As Integer = 22
    Public Const OPTION_TONE_SET3_FREEQUENCY As Integer = 23
    Public Const OPTION_TONE_SET3_GAIN As Integer = 24
    Public Const OPTION_TONE_SET4_NAME As Integer = 25
    Public Const OPTION_TONE_SET4_TYPE As Integer = 26
    Public Const OPTION_TONE_SET4_FREEQUENCY As Integer = 27
    Public Const OPTION_TONE_SET4_GAIN As Integer = 28
    Public Const OPTION_TONE_SET5_NAME As Integer = 29
    Public Const OPTION_TONE_SET5_TYPE As Integer = 30
    Public Const OPTION_TONE_SET5_FREEQUENCY As Integer = 31
    Public Const OPTION_TONE_SET5_GAIN As Integer = 32
    Public Const OPTION_TONE_SET_MEMORY As Integer = 33
    Public Const OPTION_ENABLE_COM_PORT2 As Integer = 34
    Public Const OPTION_COM_PORT2 As Integer = 35
    Public Const OPTION_USER_NAME As Integer = 36
    Public Const OPTION_SUB_NAME As Integer = 37
    Public Const OPTION_SELECT_USER_NAME As Integer = 38
    '-----------------------------------------------------
    Public StrOptionSoundOutput As String
    Public StrOptionSoundInput As String
    Public StrOptionSoundMonitorOn As String
    Public StrOptionSoundOutputMonitor As String
    Public StrOptionComPort As String
    Public StrOptionCtsOrDsr As String
    Public StrOptionKeyingType As String
    Public StrOptionSoundLoopback As String
    Public StrOptionSoundLoopbackStOrMono As String
    Public StrOptionToneTypeMain As String
    ''' <summary>
    ''' The frequency fields are Decimal, unlike the String-typed fields around them, despite the
    ''' shared Str prefix. Code that reads or writes them as text must convert.
    ''' </summary>
    Public StrOptionToneFreequencyMain As Decimal
    Public StrOptionToneGainMain As String

    Public StrOptionToneSet1Name As String
    Public StrOptionToneTypeSet1 As String
    Public StrOptionToneFreequencySet1 As Decimal
    Public StrOptionToneGainSet1 As String

    Public StrOptionToneSet2Name As String
    Public StrOptionToneTypeSet2 As String
    Public StrOptionToneFreequencySet2 As Decimal
    Public StrOptionToneGainSet2 As String

    Public StrOptionToneSet3Name As String
    Public StrOptionToneTypeSet3 As String
    Public StrOptionToneFreequencySet3 As Decimal
    Public StrOptionToneGainSet3 As String

    Public StrOptionToneSet4Name As String
    Public StrOptionToneTypeSet4 As String
    Public StrOptionToneFreequencySet4 As Decimal
    Public StrOptionToneGainSet4 As String

    Public StrOptionToneSet5Name As String
    Public StrOptionToneTypeSet5 As String
    Public StrOptionToneFreequencySet5 As Decimal
    Public StrOptionToneGainSet5 As String

    Public StrOptionToneSetMemory As String
    Public StrOptionEnableComPort2 As String
    Public StrOptionComPort2 As String
    Public StrOptionUserName As String
    Public StrOptionSubName As String
    Public StrOptionSelectUserName As String
#End Region
#Region "FormMain 定義群 "
    ''' <summary>
    ''' Each recording path keeps its own MemoryStream and writer so the paths do not share buffers.
    ''' The fl, lp and cp prefixes mark which capture source a field belongs to.
    ''' </summary>
    Private recordingData As MemoryStream
    Private playingData As MemoryStream
    Private flrecordingData As MemoryStream
    Private flplayingData As MemoryStream
    Private lprecordingData As MemoryStream
    Private writer As Stream
    Private reader As Stream
    Private flwriter As Stream
    Private lpwriter As Stream
    Private flreader As AudioFileReader
    Private waveOutTone As IWavePlayer
    Private waveOutToneMonitor As IWavePlayer
    Private WithEvents waveIn As WaveInEvent
    Private WithEvents waveOutDevice As WaveOutEvent

    ''' <summary>
    ''' There are two separate generator instances, so changing the type, frequency or gain of one
    ''' leaves the other as it was.
    ''' </summary>
    Private sg As New NAudio.Wave.SampleProviders.SignalGenerator()
    Private sgMonitor As New NAudio.Wave.SampleProviders.SignalGenerator()
    Private bw As BufferedWaveProvider
    Private flbw As BufferedWaveProvider
    Private lpwi As WaveInProvider

    Private flwaveOut As WaveOutEvent
    Private flwaveOutPlay As WaveOut
    ''' <summary>
    ''' The Handles clauses below attach to whatever object these WithEvents fields hold. Assigning
    ''' a new capture object moves the handlers to it and detaches the old one. A field left as
    ''' Nothing raises no events.
    ''' </summary>
    Private WithEvents flwaveIn As WaveInEvent
    Private WithEvents lpwaveIn As WaveIn
    Private lpwaveOut As DirectSoundOut
    ''' <summary>
    ''' Recordings go to a Recorded subfolder under the application's startup folder.
    ''' </summary>
    Private outputFilePath As String = IO.Path.Combine(Application.StartupPath, "Recorded")
    Private WithEvents cpwaveIn As WasapiLoopbackCapture
    Private cpWriter As Stream
    Private cprecordingData As MemoryStream
    Private WithEvents waveWatcher As FileSystemWatcher
    '--
    Private StrPrevSetUserName As String
    Private BlExecSelenium As Boolean
    Private StrRecordedDateTimeFileNamePath As String
    Private WebDriver As OpenQA.Selenium.IWebDriver

    Private _keyOffHandledOnce As Boolean
    Private _dialogShown As Boolean
    Private _isMonitoring As Boolean
    Private _formClosing As Boolean
    Private _activeToneIndex As Integer
    Private _toneSetIndex As Integer

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "TimerFileSaved_Tick"
#End Region
#Region "フォームがロードされた時"
#End Region
#Region "KeEvent"
#End Region
    ''' <summary>
    ''' Only e.BytesRecorded bytes are written, because the event buffer can be larger than the
    ''' captured data. Flushing after every block pushes the data on at once. If flwriter is
    ''' Nothing, the block is dropped without error.
    ''' </summary>
    Private Sub flwaveIn_DataAvailable(sender As Object, e As WaveInEventArgs) Handles flwaveIn.DataAvailable
        If flwriter IsNot Nothing Then
            flwriter.Write(e.Buffer, 0, e.BytesRecorded)
            flwriter.Flush()
        End If
    End Sub

    ''' <summary>
    ''' The flush must come first, so any bytes still buffered in the writer are written before
    ''' PlFinishRecording finishes the recording.
    ''' </summary>
    Private Sub flwaveIn_RecordingStopped(sender As Object, e As StoppedEventArgs) Handles flwaveIn.RecordingStopped
        If flwriter IsNot Nothing Then flwriter.Flush()
        PlFinishRecording()
    End Sub
    ''' <summary>
    ''' Same pattern as the flwaveIn handler, but fed by the WaveIn-based capture and writing to
    ''' lpwriter.
    ''' </summary>
    Private Sub lpwaveIn_DataAvailable(ByVal sender As Object, ByVal e As WaveInEventArgs) Handles lpwaveIn.DataAvailable
        If lpwriter IsNot Nothing Then
            lpwriter.Write(e.Buffer, 0, e.BytesRecorded)
            lpwriter.Flush()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same flush-then-finish order as the flwaveIn path and ends in the same
    ''' PlFinishRecording call.
    ''' </summary>
    Private Sub lpwaveIn_RecordingStopped(sender As Object, e As StoppedEventArgs) Handles lpwaveIn.RecordingStopped
        If lpwriter IsNot Nothing Then lpwriter.Flush()
        PlFinishRecording()
    End Sub
    ''' <summary>
    ''' Receives the system output captured through WASAPI loopback. Blocks are written to cpWriter
    ''' only while it is set.
    ''' </summary>
    Private Sub cpwaveIn_DataAvailable(sender As Object, e As WaveInEventArgs) Handles cpwaveIn.DataAvailable
        If cpWriter IsNot Nothing Then
            cpWriter.Write(e.Buffer, 0, e.BytesRecorded)
            cpWriter.Flush()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two stop handlers, this one only flushes. It does not call
    ''' PlFinishRecording, so this path's finishing steps happen elsewhere.
    ''' </summary>
    Private Sub cpwaveIn_RecordingStopped(sender As Object, e As StoppedEventArgs) Handles cpwaveIn.RecordingStopped
        If cpWriter IsNot Nothing Then cpWriter.Flush()
    End Sub
    Private Sub waveWatcher_Changed(sender As Object, e As FileSystemEventArgs) Handles waveWatcher.Changed
    End Sub

    Private Sub waveWatcher_Created(sender As Object, e As FileSystemEventArgs) Handles waveWatcher.Created
    End Sub
    Private Sub ProcessSample(sample32 As Integer)
    End Sub

End Class
